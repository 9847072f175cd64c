/*
 * Shows a small settings dialog for the program whose name appears in the main form's MiddleLB.
 * When the dialog loads, the three check boxes are set from the per-user registry (the Windows Run
 * key and the program's Minimize value) and from whether a matching .lnk file is on the desktop.
 * After that, each box's CheckStateChanged handler writes its state straight back to the registry
 * or the desktop. Hovering over a control fills DescriptionLB with help text, and hovering over
 * the form clears it. Reset deletes the program's settings key and closes the dialog, and closing
 * the dialog disposes it and shows the main form again.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.Win32;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace Launcher
{
    /// <summary>
    /// A designer-built dialog. Registry and file errors in its handlers are caught and discarded,
    /// so a failure shows up only as a setting that did not change.
    /// </summary>
    [DesignerGenerated]
    public class config1 : Form
    {
        [AccessedThroughProperty("Shortcut_CB")]
        private CheckBox _Shortcut_CB;

        [AccessedThroughProperty("DescriptionLB")]
        private Label _DescriptionLB;

        [AccessedThroughProperty("Startup_CB")]
        private CheckBox _Startup_CB;

        [AccessedThroughProperty("ConfigStrip")]
        private PictureBox _ConfigStrip;

        [AccessedThroughProperty("ResetBTN")]
        private Button _ResetBTN;

        [AccessedThroughProperty("Tray_CB")]
        private CheckBox _Tray_CB;
        /// <summary>
        /// Neither label is ever added to Controls, so they only hold text: program holds the
        /// program name and program_path holds the path read on load. The handlers build their
        /// registry keys, file names and help text from program.Text.
        /// </summary>
        private Label program;
        private Label program_path;
        private IContainer components;

        public config1()
        {
            // These handlers are attached before InitializeComponent. The control handlers are
            // attached separately, through the property setters.
            this.MouseHover += new EventHandler(config_MouseHover);
            base.FormClosed += new FormClosedEventHandler(main_config_FormClosed);
            base.Load += new EventHandler(config_Load);
            // The labels are created here rather than in InitializeComponent because config_Load
            // writes to them first and they must exist before Load fires.
            this.program = new Label();
            this.program_path = new Label();
            this.InitializeComponent();
        }

        [DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            try
            {
                // The finally block makes base.Dispose run even if disposing the component
                // container throws.
                if (disposing && this.components != null)
                {
                    this.components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        /// <summary>
        /// Each control is assigned through its property, such as Shortcut_CB, rather than through
        /// its backing field, and that assignment is what attaches the event handlers in the
        /// setters below.
        /// </summary>
        [DebuggerStepThrough]
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(config1));
            this.Shortcut_CB = new CheckBox();
            this.DescriptionLB = new Label();
            this.Startup_CB = new CheckBox();
            this.ConfigStrip = new PictureBox();
            this.ResetBTN = new Button();
            this.Tray_CB = new CheckBox();
            this.SuspendLayout();
            this.Shortcut_CB.AutoSize = true;
            this.Shortcut_CB.BackColor = Color.Transparent;
            this.Shortcut_CB.Font = new Font("Arial", 8.25F, FontStyle.Regular, GraphicsUnit.Point, 0);
            this.Shortcut_CB.Location = new Point(353, 101);
            this.Shortcut_CB.Name = "Shortcut_CB";
            this.Shortcut_CB.Size = new Size(104, 18);
            this.Shortcut_CB.TabIndex = 0;
            this.Shortcut_CB.Text = "Display shortcut";
            this.Shortcut_CB.UseVisualStyleBackColor = false;
            this.DescriptionLB.AutoEllipsis = true;
            this.DescriptionLB.AutoSize = true;
            this.DescriptionLB.BackColor = Color.Transparent;
            this.DescriptionLB.ForeColor = Color.Gray;
            this.DescriptionLB.Location = new Point(12, 130);
            this.DescriptionLB.MaximumSize = new Size(445, 50);
            this.DescriptionLB.MinimumSize = new Size(445, 35);
            this.DescriptionLB.Name = "DescriptionLB";
            this.DescriptionLB.Size = new Size(445, 35);
            this.DescriptionLB.TabIndex = 2;
            this.DescriptionLB.TextAlign = ContentAlignment.MiddleCenter;
            this.Startup_CB.AutoSize = true;
            this.Startup_CB.BackColor = Color.Transparent;
            this.Startup_CB.Font = new Font("Arial", 8.25F, FontStyle.Regular, GraphicsUnit.Point, 0);
            this.Startup_CB.Location = new Point(353, 61);
            this.Startup_CB.Name = "Startup_CB";
            this.Startup_CB.Size = new Size(97, 18);
            this.Startup_CB.TabIndex = 3;
            this.Startup_CB.Text = "Run on startup";
            this.Startup_CB.UseVisualStyleBackColor = false;
            this.ConfigStrip.Image = Launcher.My.Resources.Resources.Strip;
            this.ConfigStrip.Location = new Point(12, 125);
            this.ConfigStrip.Name = "ConfigStrip";
            this.ConfigStrip.Size = new Size(445, 1);
            this.ConfigStrip.SizeMode = PictureBoxSizeMode.AutoSize;
            this.ConfigStrip.TabIndex = 4;
            this.ConfigStrip.TabStop = false;
            this.ResetBTN.BackColor = Color.Transparent;
            this.ResetBTN.Location = new Point(15, 98);
            this.ResetBTN.Name = "ResetBTN";
            this.ResetBTN.Size = new Size(75, 23);
            this.ResetBTN.TabIndex = 6;
            this.ResetBTN.Text = "Reset";
            this.ResetBTN.UseVisualStyleBackColor = false;
            this.Tray_CB.AutoSize = true;
            this.Tray_CB.BackColor = Color.Transparent;
            this.Tray_CB.Font = new Font("Arial", 8.25F, FontStyle.Regular, GraphicsUnit.Point, 0);
            this.Tray_CB.Location = new Point(353, 21);
            this.Tray_CB.Name = "Tray_CB";
            this.Tray_CB.Size = new Size(82, 18);
            this.Tray_CB.TabIndex = 7;
            this.Tray_CB.Text = "Start in tray";
            this.Tray_CB.UseVisualStyleBackColor = false;
            this.AutoScaleDimensions = new SizeF(6F, 14F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.AutoSizeMode = AutoSizeMode.GrowAndShrink;
            this.BackColor = Color.WhiteSmoke;
            this.ClientSize = new Size(469, 174);
            this.Controls.Add(this.Tray_CB);
            this.Controls.Add(this.ResetBTN);
            this.Controls.Add(this.ConfigStrip);
            this.Controls.Add(this.Startup_CB);
            this.Controls.Add(this.DescriptionLB);
            this.Controls.Add(this.Shortcut_CB);
            this.Font = new Font("Arial", 8.25F, FontStyle.Regular, GraphicsUnit.Point, 0);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.Icon = (Icon)resources.GetObject("$this.Icon");
            this.MaximizeBox = false;
            this.Name = "config";
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "Configuration";
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        internal virtual CheckBox Shortcut_CB
        {
            get
            {
                return this._Shortcut_CB;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                // New delegates are built on each set. Removing them from the old control still
                // works because delegate equality compares the target and the method, so a
                // replaced control stops firing these handlers.
                EventHandler value2 = new EventHandler(this.Shortcut_CB_CheckStateChanged);
                EventHandler value3 = new EventHandler(this.Shortcut_CB_MouseHover);
                if (this._Shortcut_CB != null)
                {
                    this._Shortcut_CB.CheckStateChanged -= value2;
                    this._Shortcut_CB.MouseHover -= value3;
                }
                this._Shortcut_CB = value;
                if (this._Shortcut_CB != null)
                {
                    this._Shortcut_CB.CheckStateChanged += value2;
                    this._Shortcut_CB.MouseHover += value3;
                }
            }
        }

        /// <summary>
        /// This property has no event wiring. It is only the target of the hover help text.
        /// </summary>
        internal virtual Label DescriptionLB
        {
            get
            {
                return this._DescriptionLB;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                this._DescriptionLB = value;
            }
        }

        internal virtual CheckBox Startup_CB
        {
            get
            {
                return this._Startup_CB;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                EventHandler value2 = new EventHandler(this.Startup_CB_MouseHover);
                EventHandler value3 = new EventHandler(this.Startup_CB_CheckStateChanged);
                if (this._Startup_CB != null)
                {
                    this._Startup_CB.MouseHover -= value2;
                    this._Startup_CB.CheckStateChanged -= value3;
                }
                this._Startup_CB = value;
                if (this._Startup_CB != null)
                {
                    this._Startup_CB.MouseHover += value2;
                    this._Startup_CB.CheckStateChanged += value3;
                }
            }
        }

        internal virtual PictureBox ConfigStrip
        {
            get
            {
                return this._ConfigStrip;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                this._ConfigStrip = value;
            }
        }

        internal virtual Button ResetBTN
        {
            get
            {
                return this._ResetBTN;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                EventHandler value2 = new EventHandler(this.ResetBTN_Click);
                EventHandler value3 = new EventHandler(this.ResetBTN_MouseHover);
                if (this._ResetBTN != null)
                {
                    this._ResetBTN.Click -= value2;
                    this._ResetBTN.MouseHover -= value3;
                }
                this._ResetBTN = value;
                if (this._ResetBTN != null)
                {
                    this._ResetBTN.Click += value2;
                    this._ResetBTN.MouseHover += value3;
                }
            }
        }

        internal virtual CheckBox Tray_CB
        {
            get
            {
                return this._Tray_CB;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                EventHandler value2 = new EventHandler(this.Tray_CB_MouseHover);
                EventHandler value3 = new EventHandler(this.Tray_CB_CheckStateChanged);
                if (this._Tray_CB != null)
                {
                    this._Tray_CB.MouseHover -= value2;
                    this._Tray_CB.CheckStateChanged -= value3;
                }
                this._Tray_CB = value;
                if (this._Tray_CB != null)
                {
                    this._Tray_CB.MouseHover += value2;
                    this._Tray_CB.CheckStateChanged += value3;
                }
            }
        }

        private void config_Load(object sender, EventArgs e)
        {
            try
            {
                // Everything after this step depends on the name copied from the main form, and
                // any exception in this try silently skips the remaining steps.
                this.program.Text = Launcher.My.MyProject.Forms.main.MiddleLB.Text;
                this.program_path.Text = Conversions.ToString(My.MyProject.Computer.Registry.GetValue("HKEY_CURRENT_USER\\Software\\Pelronor\\Launcher\\", this.program.Text, null));
                if (Operators.ConditionalCompareObjectEqual(My.MyProject.Computer.Registry.GetValue("HKEY_CURRENT_USER\\Software\\Microsoft\\Windows\\CurrentVersion\\Run", this.program.Text, "NotInstalled"), this.program_path.Text, false))
                {
                    this.Startup_CB.Checked = false;
                }
                // The tray option stays enabled only for "Launcher" and "Wallpaper Switcher". The
                // comparisons are case-sensitive, because the text-compare flag is false.
                if (!(Operators.CompareString(this.program.Text, "Launcher", false) == 0) && !(Operators.CompareString(this.program.Text, "Wallpaper Switcher", false) == 0))
                {
                    this.Tray_CB.Enabled = false;
                }
                // The Launcher key holds the per-program path values read above, so Reset is not
                // offered for it.
                if (Operators.CompareString(this.program.Text, "Launcher", false) == 0)
                {
                    this.ResetBTN.Enabled = false;
                }
                // Minimize defaults to "0" when it is absent, so the box is checked only when the
                // stored value is exactly "1". Setting Checked here also fires
                // Tray_CB_CheckStateChanged, which writes "1" back.
                if (Operators.ConditionalCompareObjectEqual(My.MyProject.Computer.Registry.GetValue("HKEY_CURRENT_USER\\Software\\Pelronor\\" + this.program.Text, "Minimize", "0"), "1", false))
                {
                    this.Tray_CB.Checked = true;
                }
                // The defaults differ ("" versus "0"), so if both values are missing the box stays
                // unchecked. If Run holds "C:\x.exe" under the program's name and the Launcher key
                // holds the same string, the box is checked, and Startup_CB_CheckStateChanged
                // rewrites that path into Run.
                if (Operators.ConditionalCompareObjectEqual(My.MyProject.Computer.Registry.GetValue("HKEY_CURRENT_USER\\Software\\Microsoft\\Windows\\CurrentVersion\\Run", this.program.Text, ""), My.MyProject.Computer.Registry.GetValue("HKEY_CURRENT_USER\\Software\\Pelronor\\Launcher", this.program.Text, "0"), false))
                {
                    this.Startup_CB.Checked = true;
                }
                // The early return means the second test below is reached only when the .lnk
                // exists.
                if (!My.MyProject.Computer.FileSystem.FileExists(My.MyProject.Computer.FileSystem.SpecialDirectories.Desktop + @"\" + this.program.Text + ".lnk"))
                {
                    this.Shortcut_CB.Checked = false;
                    return;
                }
                if (My.MyProject.Computer.FileSystem.FileExists(My.MyProject.Computer.FileSystem.SpecialDirectories.Desktop + @"\" + this.program.Text + ".lnk"))
                {
                    this.Shortcut_CB.Checked = true;
                }
            }
            catch (Exception exception1)
            {
                // The error is recorded and then cleared at once, so load failures leave no trace.
                ProjectData.SetProjectError(exception1);
                ProjectData.ClearProjectError();
            }
        }

        private void main_config_FormClosed(object sender, FormClosedEventArgs e)
        {
            try
            {
                // The dialog is disposed inside its own FormClosed handler, and only then is the
                // main form brought back.
                base.Dispose();
                Launcher.My.MyProject.Forms.main.Show();
            }
            catch (Exception)
            {
                ProjectData.ClearProjectError();
            }
        }

        private void config_MouseHover(object sender, EventArgs e)
        {
            this.DescriptionLB.Text = "";
        }

        /// <summary>
        /// The tray choice is saved as the string "0" or "1" under
        /// Software\Pelronor\&lt;program&gt;, which is what config_Load compares against.
        /// </summary>
        private void Tray_CB_CheckStateChanged(object sender, EventArgs e)
        {
            try
            {
                // A Checked value of false writes "0" and true writes "1". These are the only two
                // strings that config_Load distinguishes.
                if (!this.Tray_CB.Checked)
                {
                    Registry.SetValue(@"HKEY_CURRENT_USER\Software\Pelronor\" + this.program.Text, "Minimize", "0");
                }
                else if (this.Tray_CB.Checked)
                {
                    Registry.SetValue(@"HKEY_CURRENT_USER\Software\Pelronor\" + this.program.Text, "Minimize", "1");
                }
            }
            catch (Exception)
            {
                ProjectData.ClearProjectError();
            }
        }

        private void Tray_CB_MouseHover(object sender, EventArgs e)
        {
            this.DescriptionLB.Text = ("You can specify whether " + this.program.Text + " should start minimized in the notification tray.");
        }

        private void Startup_CB_CheckStateChanged(object sender, EventArgs e)
        {
            try
            {
                // Checking the box stores program_path under the program's name in the Run key.
                // config_Load compares that stored value with the Launcher key to decide whether
                // to check this box again.
                if (this.Startup_CB.Checked)
                {
                    My.MyProject.Computer.Registry.SetValue(@"HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Run", this.program.Text, this.program_path.Text);
                }
                else if (!this.Startup_CB.Checked)
                {
                    // Unchecking does not delete the Run value. It writes an empty string under
                    // the same name, which no longer matches the stored path on the next load.
                    Registry.SetValue(@"HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Run\", this.program.Text, "");
                }
            }
            catch (Exception)
            {
                ProjectData.ClearProjectError();
            }
        }

        private void Startup_CB_MouseHover(object sender, EventArgs e)
        {
            this.DescriptionLB.Text = ("Indicates whether to start " + this.program.Text + " when the system starts.");
        }

        private void Shortcut_CB_CheckStateChanged(object sender, EventArgs e)
        {
            try
            {
                // The non-short-circuit & means FileExists is evaluated whatever the box state is.
                // Deletion happens only when the box is cleared and the .lnk exists, and the
                // return skips the copy branch.
                if (!this.Shortcut_CB.Checked & My.MyProject.Computer.FileSystem.FileExists(My.MyProject.Computer.FileSystem.SpecialDirectories.Desktop + @"\" + this.program.Text + ".lnk"))
                {
                    try
                    {
                        My.MyProject.Computer.FileSystem.DeleteFile(My.MyProject.Computer.FileSystem.SpecialDirectories.Desktop + @"\" + this.program.Text + ".lnk");
                        return;
                    }
                    catch (Exception exception1)
                    {
                        ProjectData.SetProjectError(exception1);
                        ProjectData.ClearProjectError();
                        return;
                    }
                }
                // The copy runs only when the box is checked and no desktop .lnk exists yet, so
                // checking it again never overwrites an existing shortcut.
                if (this.Shortcut_CB.Checked & !My.MyProject.Computer.FileSystem.FileExists(My.MyProject.Computer.FileSystem.SpecialDirectories.Desktop + @"\" + this.program.Text + ".lnk"))
                {
                    try
                    {
                        // The shortcut is copied from C:\Pelronor\<program>\<program>.lnk. If that
                        // source file is missing, the exception is swallowed and no shortcut
                        // appears, while the box stays checked.
                        My.MyProject.Computer.FileSystem.CopyFile(@"C:\Pelronor\" + this.program.Text + @"\" + this.program.Text + ".lnk", My.MyProject.Computer.FileSystem.SpecialDirectories.Desktop + @"\" + this.program.Text + ".lnk");
                        // If this step or the copy above throws, the inner catch swallows the
                        // error and the outer handler is never reached.
                        My.MyProject.Computer.FileSystem.GetFileInfo(My.MyProject.Computer.FileSystem.SpecialDirectories.Desktop + @"\" + this.program.Text + ".lnk").Attributes = 0;
                    }
                    catch (Exception exception2)
                    {
                        ProjectData.SetProjectError(exception2);
                        ProjectData.ClearProjectError();
                    }
                }
            }
            catch (Exception)
            {
                ProjectData.ClearProjectError();
            }
        }

        private void Shortcut_CB_MouseHover(object sender, EventArgs e)
        {
            try
            {
                this.DescriptionLB.Text = ("Creates or deletes a shortcut for " + this.program.Text + " on the desktop.");
            }
            catch (Exception)
            {
                ProjectData.ClearProjectError();
            }
        }

        private void ResetBTN_MouseHover(object sender, EventArgs e)
        {
            try
            {
                this.DescriptionLB.Text = ("This option reverts " + this.program.Text + " to its default configuration. This cannot be undone.");
            }
            catch (Exception)
            {
                ProjectData.ClearProjectError();
            }
        }

        private void ResetBTN_Click(object sender, EventArgs e)
        {
            try
            {
                // DeleteSubKey throws if the key is absent or still has subkeys. In that case the
                // catch swallows the error, Close is skipped and the dialog stays open.
                My.MyProject.Computer.Registry.CurrentUser.DeleteSubKey(@"Software\Pelronor\" + this.program.Text);
                // Closing raises FormClosed, so main_config_FormClosed disposes this dialog and
                // shows the main form.
                base.Close();
            }
            catch (Exception)
            {
                ProjectData.ClearProjectError();
            }
        }
    }
}
