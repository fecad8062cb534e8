using System;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace SchaltplanEditor
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public class frmSchaltplanEditor : System.Windows.Forms.Form
    {
        //Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components is object)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        //Wird vom Windows Form-Designer benötigt.
        private System.ComponentModel.IContainer components;

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        [System.Runtime.CompilerServices.AccessedThroughProperty("csSchaltplanEditor")]
        private DalmeRex.csSchaltplanEditor _csSchaltplanEditor;

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        [System.Runtime.CompilerServices.AccessedThroughProperty("chk_ShowSimulatorForm")]
        private System.Windows.Forms.CheckBox _chk_ShowSimulatorForm;

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        [System.Runtime.CompilerServices.AccessedThroughProperty("btnExit")]
        private System.Windows.Forms.Button _btnExit;

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        [System.Runtime.CompilerServices.AccessedThroughProperty("OpenFileDialog1")]
        private System.Windows.Forms.OpenFileDialog _OpenFileDialog1;

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        [System.Runtime.CompilerServices.AccessedThroughProperty("SaveFileDialog1")]
        private System.Windows.Forms.SaveFileDialog _SaveFileDialog1;

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        [System.Runtime.CompilerServices.AccessedThroughProperty("chk_EditMode")]
        private System.Windows.Forms.CheckBox _chk_EditMode;

        //Für den Windows Form-Designer ist die folgende Prozedur erforderlich.
        //Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
        //Das Bearbeiten mit dem Code-Editor ist nicht möglich.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            chk_ShowSimulatorForm = new System.Windows.Forms.CheckBox();
            btnExit = new System.Windows.Forms.Button();
            OpenFileDialog1 = new System.Windows.Forms.OpenFileDialog();
            SaveFileDialog1 = new System.Windows.Forms.SaveFileDialog();
            chk_EditMode = new System.Windows.Forms.CheckBox();
            csSchaltplanEditor = new DalmeRex.csSchaltplanEditor();
            SuspendLayout();
            // 
            // chk_ShowSimulatorForm
            // 
            chk_ShowSimulatorForm.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            chk_ShowSimulatorForm.AutoSize = true;
            chk_ShowSimulatorForm.Location = new System.Drawing.Point(971, 681);
            chk_ShowSimulatorForm.Name = "chk_ShowSimulatorForm";
            chk_ShowSimulatorForm.Size = new System.Drawing.Size(74, 17);
            chk_ShowSimulatorForm.TabIndex = 13;
            chk_ShowSimulatorForm.Text = "Simulation";
            chk_ShowSimulatorForm.UseVisualStyleBackColor = true;
            // 
            // btnExit
            // 
            btnExit.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            btnExit.Location = new System.Drawing.Point(1059, 675);
            btnExit.Name = "btnExit";
            btnExit.Size = new System.Drawing.Size(113, 26);
            btnExit.TabIndex = 8;
            btnExit.Text = "Exit";
            btnExit.UseVisualStyleBackColor = true;
            // 
            // OpenFileDialog1
            // 
            OpenFileDialog1.FileName = "OpenFileDialog1";
            // 
            // chk_EditMode
            // 
            chk_EditMode.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            chk_EditMode.AutoSize = true;
            chk_EditMode.Checked = true;
            chk_EditMode.CheckState = System.Windows.Forms.CheckState.Checked;
            chk_EditMode.Location = new System.Drawing.Point(878, 681);
            chk_EditMode.Name = "chk_EditMode";
            chk_EditMode.Size = new System.Drawing.Size(77, 17);
            chk_EditMode.TabIndex = 16;
            chk_EditMode.Text = "Bearbeiten";
            chk_EditMode.UseVisualStyleBackColor = true;
            // 
            // csSchaltplanEditor
            // 
            csSchaltplanEditor.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            csSchaltplanEditor.EditMode = true;
            csSchaltplanEditor.Location = new System.Drawing.Point(5, 5);
            csSchaltplanEditor.Name = "csSchaltplanEditor";
            csSchaltplanEditor.ProjectName = "Schaltplan Beispiel1";
            csSchaltplanEditor.SaveRequired = false;
            csSchaltplanEditor.Size = new System.Drawing.Size(1174, 664);
            csSchaltplanEditor.TabIndex = 0;
            csSchaltplanEditor.Tag = "ColBg_2;ColFg_1";
            // 
            // frmSchaltplanEditor
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(6.0f, 13.0f);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            BackColor = System.Drawing.SystemColors.ControlDarkDark;
            ClientSize = new System.Drawing.Size(1184, 712);
            Controls.Add(chk_EditMode);
            Controls.Add(chk_ShowSimulatorForm);
            Controls.Add(btnExit);
            Controls.Add(csSchaltplanEditor);
            Name = "frmSchaltplanEditor";
            Text = "DalmeRex - SchaltplanEditor";
            ResumeLayout(false);
            PerformLayout();
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private System.Collections.Generic.List<DalmeRex.clTimeProgItemTimes> _GhostTimeProg;

        internal System.Collections.Generic.List<DalmeRex.clTimeProgItemTimes> GhostTimeProg
        {
            get
            {
                return _GhostTimeProg;
            }

            set
            {
                _GhostTimeProg = value;
            }
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private DalmeRex.tLicense _License;

        private DalmeRex.tLicense License
        {
            get
            {
                return _License;
            }

            set
            {
                _License = value;
            }
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private System.Collections.Generic.List<string> _AktorList;

        private System.Collections.Generic.List<string> AktorList
        {
            get
            {
                return _AktorList;
            }

            set
            {
                _AktorList = value;
            }
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private System.Collections.Generic.List<string> _SensorList;

        private System.Collections.Generic.List<string> SensorList
        {
            get
            {
                return _SensorList;
            }

            set
            {
                _SensorList = value;
            }
        }

        public frmSchaltplanEditor() : base()
        {
            Load += MainForm_Load;
            FormClosing += MainForm_FormClosing;
            GhostTimeProg = new System.Collections.Generic.List<DalmeRex.clTimeProgItemTimes>();
            AktorList = new System.Collections.Generic.List<string>();
            SensorList = new System.Collections.Generic.List<string>();

            // Dieser Aufruf ist für den Designer erforderlich.
            InitializeComponent();

            // Fügen Sie die Initialisierung nach dem InitializeComponent()-Aufruf hinzu.
            DalmeRex.modTools.setIconPath();
        }

        private void MainForm_Load(object sender, System.EventArgs e)
        {
            try
            {
                License = DalmeRex.modSecurity.getLicense();
                DalmeRex.modTools.setIconPath();
                string EvalText;
                var tempLicense = License;
                if (tempLicense.Mode == DalmeRex.eLicenseMode.Evaluate)
                    EvalText = "Evaluate (noch " + Conversions.ToString(tempLicense.EvaluationsDays) + " Tage)";
                else if (tempLicense.Mode == DalmeRex.eLicenseMode.Hardware)
                    EvalText = "auf diesen Computer beschränkt";
                else if (tempLicense.Mode == DalmeRex.eLicenseMode.Full)
                    EvalText = "uneingeschränkt";
                else
                    EvalText = "Demo";
                Text = "Lizenz: " + EvalText;

                loadParameters();
                csSchaltplanEditor.SingleProgrammMode = true;
                My.MyProject.Forms.frmSchaltplanSimulator.Hide();
                for (short I = 0, loopTo = (short)(SensorList.Count - 1); I <= loopTo; I++)
                    My.MyProject.Forms.frmSchaltplanSimulator.cbo_Sensor.Items.Add(SensorList[I]);
                DalmeRex.modPublic.SystemBoot = false;
                DalmeRex.modPublic.SystemReady = true;
                DalmeRex.modPublic.SaveSettingsEnabled = true;
                csSchaltplanEditor.loadObjectsFromReg();
                GhostTimeProg.Add(new DalmeRex.clTimeProgItemTimes(480, // morgens hoch
                660, // tagsüber hoch
                0, 4));
                GhostTimeProg.Add(new DalmeRex.clTimeProgItemTimes(1020, // nachmittags runter
                1260, // nachts runter
                0, 4));
                GhostTimeProg.Add(new DalmeRex.clTimeProgItemTimes(530, // morgens hoch
                690, // tagsüber hoch
                5, 6));
                GhostTimeProg.Add(new DalmeRex.clTimeProgItemTimes(1050, // nachmittags runter
                1290, // nachts runter
                5, 6));
                csSchaltplanEditor.BackColor = System.Drawing.Color.DarkGray;
                csSchaltplanEditor.ForeColor = System.Drawing.Color.White;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                ProjectData.ClearProjectError();
            }
        }

        private void MainForm_FormClosing(object sender, System.Windows.Forms.FormClosingEventArgs e)
        {
            try
            {
                if (csSchaltplanEditor.SaveRequired)
                {
                    switch (MessageBox.Show("Änderungen speichern?", "Achtung", MessageBoxButtons.YesNoCancel))
                    {
                        case System.Windows.Forms.DialogResult.Yes:
                            {
                                csSchaltplanEditor.saveObjectsToReg(false);
                                if (csSchaltplanEditor.SaveRequired)
                                {
                                    MessageBox.Show("Die Änderungen konnten nicht gespeichert werden.", "Achtung");
                                    e.Cancel = true;
                                }
                                break;
                            }

                        case System.Windows.Forms.DialogResult.Cancel:
                            {
                                e.Cancel = true;
                                break;
                            }
                    }
                }
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                ProjectData.ClearProjectError();
            }
        }

        internal virtual DalmeRex.csSchaltplanEditor csSchaltplanEditor
        {
            get
            {
                return _csSchaltplanEditor;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                DalmeRex.csSchaltplanEditor.ExecuteAktorEventHandler ExecuteAktorEventHandler = csSchaltplanEditor_ExecuteAktor;
                DalmeRex.csSchaltplanEditor tempcsSchaltplanEditor = _csSchaltplanEditor;
                if (tempcsSchaltplanEditor is object)
                {
                    tempcsSchaltplanEditor.ExecuteAktor -= ExecuteAktorEventHandler;
                }

                _csSchaltplanEditor = value;
                tempcsSchaltplanEditor = _csSchaltplanEditor;
                if (tempcsSchaltplanEditor is object)
                {
                    tempcsSchaltplanEditor.ExecuteAktor += ExecuteAktorEventHandler;
                }
            }
        }

        private void btnExit_Click(object sender, System.EventArgs e)
        {
            Close();
        }

        private void csSchaltplanEditor_ExecuteAktor(string AktorName, int Value)
        {
            try
            {
                var mAktor = DalmeRex.modTools.getAktor(AktorName);
                mAktor.setValue(Value != 0);
                switch (mAktor.Funktion)
                {
                    case DalmeRex.eAktorFunktion.OnOff:
                        {
                            My.MyProject.Forms.frmSchaltplanSimulator.lst_AktorEvents.Items.Add(AktorName + " = " + Conversions.ToString(Value != 0));
                            break;
                        }

                    case DalmeRex.eAktorFunktion.Ventilation:
                        {
                            My.MyProject.Forms.frmSchaltplanSimulator.lst_AktorEvents.Items.Add(AktorName + " = " + Conversions.ToString(Value));
                            break;
                        }
                }
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                ProjectData.ClearProjectError();
            }
        }

        internal virtual System.Windows.Forms.CheckBox chk_ShowSimulatorForm
        {
            get
            {
                return _chk_ShowSimulatorForm;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                System.EventHandler EventHandler = chk_ShowSimulatorForm_CheckedChanged;
                System.Windows.Forms.CheckBox tempchk_ShowSimulatorForm = _chk_ShowSimulatorForm;
                if (tempchk_ShowSimulatorForm is object)
                {
                    tempchk_ShowSimulatorForm.CheckedChanged -= EventHandler;
                }

                _chk_ShowSimulatorForm = value;
                tempchk_ShowSimulatorForm = _chk_ShowSimulatorForm;
                if (tempchk_ShowSimulatorForm is object)
                {
                    tempchk_ShowSimulatorForm.CheckedChanged += EventHandler;
                }
            }
        }

        internal virtual System.Windows.Forms.Button btnExit
        {
            get
            {
                return _btnExit;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                System.EventHandler EventHandler = btnExit_Click;
                System.Windows.Forms.Button tempbtnExit = _btnExit;
                if (tempbtnExit is object)
                {
                    tempbtnExit.Click -= EventHandler;
                }

                _btnExit = value;
                tempbtnExit = _btnExit;
                if (tempbtnExit is object)
                {
                    tempbtnExit.Click += EventHandler;
                }
            }
        }

        internal virtual System.Windows.Forms.OpenFileDialog OpenFileDialog1
        {
            get
            {
                return _OpenFileDialog1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _OpenFileDialog1 = value;
            }
        }

        internal virtual System.Windows.Forms.SaveFileDialog SaveFileDialog1
        {
            get
            {
                return _SaveFileDialog1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _SaveFileDialog1 = value;
            }
        }

        private void loadParameters()
        {
            try
            {
                var ControllerKeys = DalmeRex.modRegistry.readRegistrySubKeys("System\\Controller");
                for (int i = 0, lastIndex = ControllerKeys.Length - 1; i <= lastIndex; i++)
                {
                    string Path = "System\\Controller\\" + ControllerKeys[i];
                    var SensorKeys = DalmeRex.modRegistry.readRegistrySubKeys(Path + "\\Sensor");
                    if (!Information.IsNothing(SensorKeys))
                    {
                        foreach (string SensorKey in SensorKeys)
                            SensorList.Add(SensorKey);
                    }

                    var AktorKeys = DalmeRex.modRegistry.readRegistrySubKeys(Path + "\\Aktor");
                    if (!Information.IsNothing(AktorKeys))
                    {
                        foreach (string AktorKey in AktorKeys)
                            AktorList.Add(AktorKey);
                    }
                }
                // the actors the schematic switches (ExecuteAktor) are those of the controllers in the settings
                _ = DalmeRex.modRegistry.readRegControllers();
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                ProjectData.ClearProjectError();
            }
        }

        private void chk_ShowSimulatorForm_CheckedChanged(object sender, System.EventArgs e)
        {
            try
            {
                if (chk_ShowSimulatorForm.Checked == true)
                {
                    My.MyProject.Forms.frmSchaltplanSimulator.Hide();
                    My.MyProject.Forms.frmSchaltplanSimulator.AktorList = AktorList;
                    My.MyProject.Forms.frmSchaltplanSimulator.SensorList = SensorList;
                    My.MyProject.Forms.frmSchaltplanSimulator.Show();
                }
                else
                {
                    My.MyProject.Forms.frmSchaltplanSimulator.Dispose();
                }
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                ProjectData.ClearProjectError();
            }
        }

        internal virtual System.Windows.Forms.CheckBox chk_EditMode
        {
            get
            {
                return _chk_EditMode;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                System.EventHandler EventHandler = chk_EditMode_CheckedChanged;
                System.Windows.Forms.CheckBox tempchk_EditMode = _chk_EditMode;
                if (tempchk_EditMode is object)
                {
                    tempchk_EditMode.CheckedChanged -= EventHandler;
                }

                _chk_EditMode = value;
                tempchk_EditMode = _chk_EditMode;
                if (tempchk_EditMode is object)
                {
                    tempchk_EditMode.CheckedChanged += EventHandler;
                }
            }
        }

        private void chk_EditMode_CheckedChanged(object sender, System.EventArgs e)
        {
            csSchaltplanEditor.EditMode = chk_EditMode.Checked;
        }
    }
}
