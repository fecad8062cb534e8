using System;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace SchaltplanEditor
{
    /// <summary>
    /// Simulator window of the schematic editor: lists the sensors and actors of the controllers,
    /// sets a sensor value or switches an actor into the running schematic of the editor, and
    /// shows the actor commands the schematic gives (lst_AktorEvents, filled by the editor).
    /// </summary>
    public class frmSchaltplanSimulator : System.Windows.Forms.Form
    {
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

        private System.ComponentModel.IContainer components;

        internal System.Windows.Forms.Label lab_Sensor;
        internal System.Windows.Forms.ComboBox cbo_Sensor;
        internal System.Windows.Forms.Label lab_SensorValue;
        internal System.Windows.Forms.NumericUpDown num_SensorValue;
        internal System.Windows.Forms.Button btn_SetSensorValue;
        internal System.Windows.Forms.CheckBox chk_SensorState;
        internal System.Windows.Forms.Label lab_Aktor;
        internal System.Windows.Forms.ComboBox cbo_Aktor;
        internal System.Windows.Forms.CheckBox chk_AktorState;
        internal System.Windows.Forms.Label lab_AktorEvents;
        internal System.Windows.Forms.ListBox lst_AktorEvents;

        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            lab_Sensor = new System.Windows.Forms.Label();
            cbo_Sensor = new System.Windows.Forms.ComboBox();
            lab_SensorValue = new System.Windows.Forms.Label();
            num_SensorValue = new System.Windows.Forms.NumericUpDown();
            btn_SetSensorValue = new System.Windows.Forms.Button();
            chk_SensorState = new System.Windows.Forms.CheckBox();
            lab_Aktor = new System.Windows.Forms.Label();
            cbo_Aktor = new System.Windows.Forms.ComboBox();
            chk_AktorState = new System.Windows.Forms.CheckBox();
            lab_AktorEvents = new System.Windows.Forms.Label();
            lst_AktorEvents = new System.Windows.Forms.ListBox();
            ((System.ComponentModel.ISupportInitialize)num_SensorValue).BeginInit();
            SuspendLayout();
            // 
            // lab_Sensor
            // 
            lab_Sensor.AutoSize = true;
            lab_Sensor.Location = new System.Drawing.Point(10, 12);
            lab_Sensor.Name = "lab_Sensor";
            lab_Sensor.Text = "Sensor:";
            // 
            // cbo_Sensor
            // 
            cbo_Sensor.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            cbo_Sensor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            cbo_Sensor.FormattingEnabled = true;
            cbo_Sensor.Location = new System.Drawing.Point(70, 9);
            cbo_Sensor.Name = "cbo_Sensor";
            cbo_Sensor.Size = new System.Drawing.Size(270, 21);
            cbo_Sensor.TabIndex = 0;
            // 
            // lab_SensorValue
            // 
            lab_SensorValue.AutoSize = true;
            lab_SensorValue.Location = new System.Drawing.Point(10, 41);
            lab_SensorValue.Name = "lab_SensorValue";
            lab_SensorValue.Text = "Wert:";
            // 
            // num_SensorValue
            // 
            num_SensorValue.DecimalPlaces = 1;
            num_SensorValue.Location = new System.Drawing.Point(70, 38);
            num_SensorValue.Maximum = new decimal(100000);
            num_SensorValue.Minimum = new decimal(-100000);
            num_SensorValue.Name = "num_SensorValue";
            num_SensorValue.Size = new System.Drawing.Size(100, 20);
            num_SensorValue.TabIndex = 1;
            // 
            // btn_SetSensorValue
            // 
            btn_SetSensorValue.Location = new System.Drawing.Point(180, 36);
            btn_SetSensorValue.Name = "btn_SetSensorValue";
            btn_SetSensorValue.Size = new System.Drawing.Size(75, 23);
            btn_SetSensorValue.TabIndex = 2;
            btn_SetSensorValue.Text = "Setzen";
            btn_SetSensorValue.UseVisualStyleBackColor = true;
            btn_SetSensorValue.Click += btn_SetSensorValue_Click;
            // 
            // chk_SensorState
            // 
            chk_SensorState.AutoSize = true;
            chk_SensorState.Location = new System.Drawing.Point(270, 40);
            chk_SensorState.Name = "chk_SensorState";
            chk_SensorState.TabIndex = 3;
            chk_SensorState.Text = "Ein";
            chk_SensorState.UseVisualStyleBackColor = true;
            chk_SensorState.CheckedChanged += chk_SensorState_CheckedChanged;
            // 
            // lab_Aktor
            // 
            lab_Aktor.AutoSize = true;
            lab_Aktor.Location = new System.Drawing.Point(10, 80);
            lab_Aktor.Name = "lab_Aktor";
            lab_Aktor.Text = "Aktor:";
            // 
            // cbo_Aktor
            // 
            cbo_Aktor.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            cbo_Aktor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            cbo_Aktor.FormattingEnabled = true;
            cbo_Aktor.Location = new System.Drawing.Point(70, 77);
            cbo_Aktor.Name = "cbo_Aktor";
            cbo_Aktor.Size = new System.Drawing.Size(270, 21);
            cbo_Aktor.TabIndex = 4;
            // 
            // chk_AktorState
            // 
            chk_AktorState.AutoSize = true;
            chk_AktorState.Location = new System.Drawing.Point(70, 106);
            chk_AktorState.Name = "chk_AktorState";
            chk_AktorState.TabIndex = 5;
            chk_AktorState.Text = "Ein";
            chk_AktorState.UseVisualStyleBackColor = true;
            chk_AktorState.CheckedChanged += chk_AktorState_CheckedChanged;
            // 
            // lab_AktorEvents
            // 
            lab_AktorEvents.AutoSize = true;
            lab_AktorEvents.Location = new System.Drawing.Point(10, 135);
            lab_AktorEvents.Name = "lab_AktorEvents";
            lab_AktorEvents.Text = "Aktor Ereignisse:";
            // 
            // lst_AktorEvents
            // 
            lst_AktorEvents.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            lst_AktorEvents.FormattingEnabled = true;
            lst_AktorEvents.Location = new System.Drawing.Point(10, 155);
            lst_AktorEvents.Name = "lst_AktorEvents";
            lst_AktorEvents.Size = new System.Drawing.Size(330, 199);
            lst_AktorEvents.TabIndex = 6;
            // 
            // frmSchaltplanSimulator
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(6.0f, 13.0f);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            ClientSize = new System.Drawing.Size(350, 365);
            Controls.Add(lab_Sensor);
            Controls.Add(cbo_Sensor);
            Controls.Add(lab_SensorValue);
            Controls.Add(num_SensorValue);
            Controls.Add(btn_SetSensorValue);
            Controls.Add(chk_SensorState);
            Controls.Add(lab_Aktor);
            Controls.Add(cbo_Aktor);
            Controls.Add(chk_AktorState);
            Controls.Add(lab_AktorEvents);
            Controls.Add(lst_AktorEvents);
            Name = "frmSchaltplanSimulator";
            Text = "Schaltplan Simulator";
            ((System.ComponentModel.ISupportInitialize)num_SensorValue).EndInit();
            ResumeLayout(false);
            PerformLayout();
        }

        private System.Collections.Generic.List<string> _AktorList = new System.Collections.Generic.List<string>();
        private System.Collections.Generic.List<string> _SensorList = new System.Collections.Generic.List<string>();

        /// <summary>
        /// The actor names of the controllers; they are listed in cbo_Aktor.
        /// </summary>
        internal System.Collections.Generic.List<string> AktorList
        {
            get
            {
                return _AktorList;
            }

            set
            {
                _AktorList = value;
                addNames(cbo_Aktor, value);
            }
        }

        /// <summary>
        /// The sensor names of the controllers; they are listed in cbo_Sensor (names it already
        /// lists are not added twice).
        /// </summary>
        internal System.Collections.Generic.List<string> SensorList
        {
            get
            {
                return _SensorList;
            }

            set
            {
                _SensorList = value;
                addNames(cbo_Sensor, value);
            }
        }

        public frmSchaltplanSimulator() : base()
        {
            InitializeComponent();
        }

        private static void addNames(ComboBox cbo, System.Collections.Generic.List<string> names)
        {
            if (names is null)
                return;
            foreach (string name in names)
            {
                if (!cbo.Items.Contains(name))
                    cbo.Items.Add(name);
            }
        }

        private static DalmeRex.csSchaltplanEditor Schaltplan
        {
            get
            {
                return My.MyProject.Forms.frmSchaltplanEditor.csSchaltplanEditor;
            }
        }

        private void btn_SetSensorValue_Click(object sender, EventArgs e)
        {
            try
            {
                Schaltplan.SensorChanged(cbo_Sensor.Text, Convert.ToSingle(num_SensorValue.Value));
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                ProjectData.ClearProjectError();
            }
        }

        private void chk_SensorState_CheckedChanged(object sender, EventArgs e)
        {
            try
            {
                Schaltplan.SensorChanged(cbo_Sensor.Text, chk_SensorState.Checked);
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                ProjectData.ClearProjectError();
            }
        }

        private void chk_AktorState_CheckedChanged(object sender, EventArgs e)
        {
            try
            {
                Schaltplan.AktorChanged(cbo_Aktor.Text, chk_AktorState.Checked);
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                ProjectData.ClearProjectError();
            }
        }
    }
}
