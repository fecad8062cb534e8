using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using DalmeRex;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace SchaltplanEditor.Tests
{
    /// <summary>
    /// The stand-alone SchaltplanEditor (003): its start, the settings it loads, editing and
    /// saving a schematic, and the simulator window driving the running schematic.
    /// The settings are written through the program's own modRegistry (Mono keeps them under $HOME).
    /// </summary>
    public class SchaltplanEditorTests : IDisposable
    {
        private const string CtrSect = "System\\Controller\\ctrsimtest";
        private const string SheetSect = "Schematics\\Sheets\\simtest";

        /// <summary>
        /// Runs body on an STA thread of its own; it pumps messages through Pump.
        /// </summary>
        private static void RunUi(Action body)
        {
            Exception err = null;
            var t = new Thread(() =>
            {
                try
                {
                    body();
                }
                catch (Exception ex)
                {
                    err = ex;
                }
            });
            t.IsBackground = true;
            t.SetApartmentState(ApartmentState.STA);
            t.Start();
            // a dialog nobody answers or a blocking call must not hold the run for ever
            if (!t.Join(120000))
                throw new TimeoutException("the test body did not end within 120 s");
            if (err != null)
                throw new Exception(err.Message, err);
        }

        private static void Pump(int ms)
        {
            var sw = Stopwatch.StartNew();
            while (sw.ElapsedMilliseconds < ms)
            {
                Application.DoEvents();
                Thread.Sleep(5);
            }
        }

        private static void Reg(string section, string key, object value)
        {
            modRegistry.writeRegistryValue(section, key, Convert.ToString(value, System.Globalization.CultureInfo.CurrentCulture), true);
        }

        /// <summary>
        /// One controller with the sensor temp1 and the on/off actor licht (lower-case names: Mono
        /// keeps registry key names in lower case), and no network set-up at start.
        /// </summary>
        private static void SeedController()
        {
            modPublic.SaveSettingsEnabled = true;
            modRegistry.deleteRegistryKey(CtrSect);
            Reg("System", "SkipControllerInit", "True");
            Reg(CtrSect, "IP", "127.0.0.1");
            Reg(CtrSect, "Activ", "True");
            Reg(CtrSect + "\\Sensor\\temp1", "Port", 1);
            Reg(CtrSect + "\\Aktor\\licht", "Port", 0);
            Reg(CtrSect + "\\Aktor\\licht", "Funktion", "OnOff");
        }

        /// <summary>
        /// One sheet: a Sensor "temp1" whose output (pin 1) is wired (net 5) to the input (pin 0) of
        /// an Aktor "licht", in the layout saveObjectsToReg writes.
        /// </summary>
        private static void SeedSchematic()
        {
            modPublic.SaveSettingsEnabled = true;
            modRegistry.deleteRegistryKey("Schematics\\Sheets");
            Reg(SheetSect, "Name", "SimTest");
            string c0 = SheetSect + "\\Components\\0";
            Reg(c0, "ID", 1);
            Reg(c0, "CompType", "Sensor");
            Reg(c0, "LocationX", 100);
            Reg(c0, "LocationY", 100);
            Reg(c0, "SensorName", "temp1");
            Reg(c0, "InputCount", 1);
            Reg(c0 + "\\Pins\\1", "NetID", 5);
            Reg(c0 + "\\Pins", "Count", 2);
            string c1 = SheetSect + "\\Components\\1";
            Reg(c1, "ID", 2);
            Reg(c1, "CompType", "Aktor");
            Reg(c1, "LocationX", 300);
            Reg(c1, "LocationY", 100);
            Reg(c1, "AktorName", "licht");
            Reg(c1, "InputCount", 1);
            Reg(c1 + "\\Pins\\0", "NetID", 5);
            Reg(c1 + "\\Pins", "Count", 2);
            string w0 = SheetSect + "\\Wires\\0";
            Reg(w0, "NetID", 5);
            Reg(w0 + "\\Points\\0", "X", 150);
            Reg(w0 + "\\Points\\0", "Y", 100);
            Reg(w0 + "\\Points\\1", "X", 250);
            Reg(w0 + "\\Points\\1", "Y", 100);
            Reg(w0 + "\\Points", "Count", 2);
            Reg(w0 + "\\Nodes\\0", "CompID", 1);
            Reg(w0 + "\\Nodes\\0", "Pin", 1);
            Reg(w0 + "\\Nodes\\1", "CompID", 2);
            Reg(w0 + "\\Nodes\\1", "Pin", 0);
            Reg(w0 + "\\Nodes", "Count", 2);
        }

        /// <summary>
        /// Removes the settings a test wrote (the test home is shared with the other test projects).
        /// </summary>
        public void Dispose()
        {
            modRegistry.deleteRegistryKey(CtrSect);
            modRegistry.deleteRegistryKey("Schematics\\Sheets");
            if (modRegistry.readRegistryValue<string>("System", "SkipControllerInit", null) != null)
                modRegistry.deleteRegistryValue("System", "SkipControllerInit");
        }

        /// <summary>
        /// Starts the editor the way Program.Main does (its default instance) and lets Load run.
        /// </summary>
        private static frmSchaltplanEditor StartEditor()
        {
            var f = My.MyProject.Forms.frmSchaltplanEditor;
            f.ShowInTaskbar = false;
            f.Show();
            Pump(300);
            return f;
        }

        private static void CloseEditor(frmSchaltplanEditor f)
        {
            f.csSchaltplanEditor.SaveRequired = false;
            f.chk_ShowSimulatorForm.Checked = false;
            f.Close();
            f.Dispose();
        }

        // 003 starts and shows the licence mode in its title; without a licence file it is Demo.
        [Fact]
        public void Start_ShowsLicenceModeInTitle()
        {
            RunUi(() =>
            {
                var f = StartEditor();
                try
                {
                    Assert.Equal("Lizenz: Demo", f.Text);
                    Assert.True(f.csSchaltplanEditor.SingleProgrammMode);
                    Assert.False(modPublic.SystemBoot);
                }
                finally
                {
                    CloseEditor(f);
                }
            });
        }

        // 003 loads the controllers' sensors and actors from the settings; the simulator window
        // lists them.
        [Fact]
        public void Load_ListsControllersSensorsAndActorsInSimulator()
        {
            SeedController();
            RunUi(() =>
            {
                var f = StartEditor();
                try
                {
                    var sim = My.MyProject.Forms.frmSchaltplanSimulator;
                    Assert.Contains("temp1", sim.cbo_Sensor.Items.Cast<object>());
                    Assert.False(sim.Visible);

                    f.chk_ShowSimulatorForm.Checked = true;
                    Pump(100);
                    sim = My.MyProject.Forms.frmSchaltplanSimulator;
                    Assert.True(sim.Visible);
                    Assert.Contains("temp1", sim.SensorList);
                    Assert.Contains("licht", sim.AktorList);
                    Assert.Contains("licht", sim.cbo_Aktor.Items.Cast<object>());
                    Assert.Single(sim.cbo_Sensor.Items.Cast<object>(), o => (string)o == "temp1");

                    f.chk_ShowSimulatorForm.Checked = false;
                    Assert.True(sim.IsDisposed);
                }
                finally
                {
                    CloseEditor(f);
                }
            });
        }

        // 003 edits a schematic and saves it to the settings; the next start loads it again.
        [Fact]
        public void EditAndSave_SchematicIsLoadedAgainAfterRestart()
        {
            SeedSchematic();
            RunUi(() =>
            {
                var f = StartEditor();
                try
                {
                    Assert.True(f.csSchaltplanEditor.isUsedSensor("temp1").Item1);
                    f.chk_EditMode.Checked = false;
                    Assert.False(f.csSchaltplanEditor.EditMode);
                    f.chk_EditMode.Checked = true;
                    Assert.True(f.csSchaltplanEditor.EditMode);

                    f.csSchaltplanEditor.renameSensor("temp1", "temp2");
                    f.csSchaltplanEditor.saveObjectsToReg(false);
                    Assert.False(f.csSchaltplanEditor.SaveRequired);
                }
                finally
                {
                    CloseEditor(f);
                }

                var f2 = StartEditor();
                try
                {
                    Assert.NotSame(f, f2);
                    Assert.True(f2.csSchaltplanEditor.isUsedSensor("temp2").Item1);
                    Assert.False(f2.csSchaltplanEditor.isUsedSensor("temp1").Item1);

                    // closing with "save" while the settings can't be written: the editor says so
                    // and stays open with the change unsaved (a file in place of the sheets' key)
                    f2.csSchaltplanEditor.renameSensor("temp2", "temp3");
                    f2.csSchaltplanEditor.SaveRequired = true;
                    string sheets = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal),
                        ".mono", "registry", "CurrentUser", "software", "dalmerex", "schematics", "sheets");
                    Directory.Delete(sheets, true);
                    File.WriteAllText(sheets, "");
                    var replies = new Queue<string>(new[] { "Yes", "OK" });
                    var answerer = new System.Windows.Forms.Timer { Interval = 200 };
                    answerer.Tick += (s, e) =>
                    {
                        var box = Application.OpenForms.Cast<Form>().FirstOrDefault(x => x.Visible && x.Text == "Achtung");
                        var button = box?.Controls.OfType<Button>().FirstOrDefault(b => replies.Count > 0 && b.Text.Replace("&", "") == replies.Peek());
                        if (button != null)
                        {
                            replies.Dequeue();
                            button.PerformClick();
                        }
                    };
                    answerer.Start();
                    try
                    {
                        f2.Close();
                    }
                    finally
                    {
                        answerer.Stop();
                        File.Delete(sheets);
                    }
                    Assert.Empty(replies);
                    Assert.True(f2.Visible);
                    Assert.True(f2.csSchaltplanEditor.SaveRequired);
                }
                finally
                {
                    CloseEditor(f2);
                }
            });
        }

        // The simulator window drives the running schematic; the actor the schematic switches
        // goes through ExecuteAktor to the named actor, and the simulator logs it.
        [Fact]
        public void Simulator_SensorDrivesSchematic_ExecuteAktorSwitchesNamedActor()
        {
            SeedController();
            SeedSchematic();
            RunUi(() =>
            {
                var f = StartEditor();
                try
                {
                    var licht = modTools.getAktor("licht");
                    Assert.NotNull(licht);
                    Assert.False(licht.State);
                    f.chk_ShowSimulatorForm.Checked = true;
                    Pump(100);
                    var sim = My.MyProject.Forms.frmSchaltplanSimulator;
                    sim.cbo_Sensor.SelectedItem = "temp1";
                    sim.chk_SensorState.Checked = true;
                    Pump(200);

                    Assert.True(licht.State);
                    Assert.Contains("licht = True", sim.lst_AktorEvents.Items.Cast<object>());
                }
                finally
                {
                    CloseEditor(f);
                }
            });
        }
    }
}
