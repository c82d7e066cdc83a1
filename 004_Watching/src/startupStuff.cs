/*
 * Watches one file's length and, whenever it changes, plays a chosen WAV sound (or beeps if
 * playback fails) and blinks the tray icon. Form1_Load reads the sound path, watched path, volume
 * and autostart flag from an XML resource, then starts Scan_Timer, whose ticks compare the file
 * length with the last stored one. A detected change starts Event_Timer, which redraws the tray
 * icon for about three seconds. The form starts hidden and off-screen; the tray icon's click and
 * context menu show it. Settings go back to the XML resource when they are picked and again when
 * the form closes.
 */
namespace Watching
{
    /// <summary>
    /// Panel that paints its own Text on one line, trimmed by removing the middle of a path instead
    /// of wrapping, so a long path still shows its start and its file name.
    /// </summary>
    public class FilePathLabel : System.Windows.Forms.Panel
    {
        /// <summary>
        /// Built once in the constructor and reused on every paint.
        /// </summary>
        private System.Drawing.StringFormat SF;
        public FilePathLabel()
        {
            base.Paint += FilePathLabel_Paint;
            SF = new System.Drawing.StringFormat();
            SF.Trimming = System.Drawing.StringTrimming.EllipsisPath;
            SF.FormatFlags = System.Drawing.StringFormatFlags.NoWrap;
        }
        private void FilePathLabel_Paint(object sender, System.Windows.Forms.PaintEventArgs e)
        {
            var gph = e.Graphics;
            string tstr = Text;
            var f = Font;
            var cbr = new System.Drawing.SolidBrush(ForeColor);
            // The layout box is one pixel smaller than the control in each direction, and the text
            // is clipped and trimmed to fit in it.
            var cr = new System.Drawing.RectangleF(0f, 0f, Width - 1, Height - 1);
            gph.DrawString(tstr, f, cbr, cr, SF);
        }
        /// <summary>
        /// The setter calls Invalidate so a newly assigned path is painted at once rather than
        /// waiting for some other repaint of the panel.
        /// </summary>
        public override string Text
        {
            get
            {
                return base.Text;
            }
            set
            {
                base.Text = value;
                Invalidate();
            }
        }
    }

    public class Form1 : braroTo.Windows.Forms.Form
    {

        /// <summary>
        /// Each control lives in a backing field reached through a property of the same name. Only
        /// the setters for Button1, Button2 and CheckBox1 attach handlers, so controls must be
        /// assigned through the properties for their events to be wired.
        /// </summary>
        [System.Runtime.CompilerServices.AccessedThroughProperty("GroupBox2")]
        private System.Windows.Forms.GroupBox _GroupBox2;

        [System.Runtime.CompilerServices.AccessedThroughProperty("Label2")]
        private System.Windows.Forms.Label _Label2;

        [System.Runtime.CompilerServices.AccessedThroughProperty("Label1")]
        private FilePathLabel _Label1;

        [System.Runtime.CompilerServices.AccessedThroughProperty("NotifyIcon1")]
        private System.Windows.Forms.NotifyIcon _NotifyIcon1;

        [System.Runtime.CompilerServices.AccessedThroughProperty("Button1")]
        private System.Windows.Forms.Button _Button1;

        [System.Runtime.CompilerServices.AccessedThroughProperty("GroupBox1")]
        private System.Windows.Forms.GroupBox _GroupBox1;

        [System.Runtime.CompilerServices.AccessedThroughProperty("Label3")]
        private FilePathLabel _Label3;

        [System.Runtime.CompilerServices.AccessedThroughProperty("Button2")]
        private System.Windows.Forms.Button _Button2;

        [System.Runtime.CompilerServices.AccessedThroughProperty("CheckBox1")]
        private System.Windows.Forms.CheckBox _CheckBox1;

        [System.Runtime.CompilerServices.AccessedThroughProperty("NumericUpDown1")]
        private System.Windows.Forms.NumericUpDown _NumericUpDown1;
        /// <summary>
        /// Owns NotifyIcon1, so disposing it in Dispose also removes the tray icon.
        /// </summary>
        private System.ComponentModel.IContainer components;
        /// <summary>
        /// Drives the tray icon blink after a detected change; its 100 ms interval is set in the
        /// constructor.
        /// </summary>
        private System.Windows.Forms.Timer Event_Timer;

        private System.Windows.Forms.OpenFileDialog FD;
        private braroTo.sydarioContextMenu.ContextMenu CM;
        /// <summary>
        /// True until the form is first opened from the tray. While it is true, Form1_Paint keeps
        /// hiding the form.
        /// </summary>
        private bool IsOnceStartUp;
        private braroTo.HelperClasses.XMLResource XMLres;
        private braroTo.HelperClasses.DXSound DX;
        /// <summary>
        /// Counts blink ticks. It is reset to 0 on each detected change, and ticks 1 to 30 draw a
        /// frame, so the icon is restored on the 31st tick, about 3.1 s later.
        /// </summary>
        private int DelayAnimationNI;
        /// <summary>
        /// 16x16 canvas redrawn on each blink tick and turned into the tray icon.
        /// </summary>
        private System.Drawing.Bitmap PlaceNI;
        private System.IntPtr hIcon;
        /// <summary>
        /// Flips on every blink tick to alternate between the two fill colours.
        /// </summary>
        private bool Trigger;
        private System.Windows.Forms.Timer Scan_Timer;
        private string PathToFile;
        /// <summary>
        /// Last seen length of the watched file. A value of -1 means no baseline yet, so the first
        /// successful scan only records the length and raises no alarm.
        /// </summary>
        private long SaveFileLength;
        private long tempFileLength;
        /// <summary>
        /// Set by CreateRefToFile. Scan_Timer_Elapsed refreshes it on each tick to read the current
        /// length.
        /// </summary>
        private System.IO.FileInfo FI;
        private System.Drawing.SolidBrush tempSB;

        /// <summary>
        /// Frees an icon handle such as the one PlaceNI.GetHicon returns.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        public static extern bool DestroyIcon(System.IntPtr hIcon);
        /// <summary>
        /// Windows Forms and the file dialogs need a single-threaded apartment.
        /// </summary>
        [System.STAThread()]
        public static void Main()
        {
            System.Windows.Forms.Application.Run(new Form1());
        }

        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components is object)
                {
                    components.Dispose();
                }
            }

            base.Dispose(disposing);
        }

        internal virtual System.Windows.Forms.GroupBox GroupBox1
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _GroupBox1;
            }

            [System.Diagnostics.DebuggerNonUserCode(), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_GroupBox1 is object)
                {
                }

                _GroupBox1 = value;
                if (_GroupBox1 is object)
                {
                }
            }
        }

        /// <summary>
        /// The setter removes Click from the old button before attaching it to the new one, so the
        /// handler never runs twice per click.
        /// </summary>
        internal virtual System.Windows.Forms.Button Button1
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _Button1;
            }

            [System.Diagnostics.DebuggerNonUserCode(), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_Button1 is object)
                {
                    _Button1.Click -= Button1_Click;
                }

                _Button1 = value;
                if (_Button1 is object)
                {
                    _Button1.Click += Button1_Click;
                }
            }
        }

        internal virtual FilePathLabel Label1
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _Label1;
            }

            [System.Diagnostics.DebuggerNonUserCode(), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_Label1 is object)
                {
                }

                _Label1 = value;
                if (_Label1 is object)
                {
                }
            }
        }

        internal virtual System.Windows.Forms.Label Label2
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _Label2;
            }

            [System.Diagnostics.DebuggerNonUserCode(), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_Label2 is object)
                {
                }

                _Label2 = value;
                if (_Label2 is object)
                {
                }
            }
        }

        internal virtual System.Windows.Forms.NumericUpDown NumericUpDown1
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _NumericUpDown1;
            }

            [System.Diagnostics.DebuggerNonUserCode(), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_NumericUpDown1 is object)
                {
                }

                _NumericUpDown1 = value;
                if (_NumericUpDown1 is object)
                {
                }
            }
        }

        internal virtual System.Windows.Forms.NotifyIcon NotifyIcon1
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _NotifyIcon1;
            }

            [System.Diagnostics.DebuggerNonUserCode(), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_NotifyIcon1 is object)
                {
                }

                _NotifyIcon1 = value;
                if (_NotifyIcon1 is object)
                {
                }
            }
        }

        internal virtual FilePathLabel Label3
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _Label3;
            }

            [System.Diagnostics.DebuggerNonUserCode(), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_Label3 is object)
                {
                }

                _Label3 = value;
                if (_Label3 is object)
                {
                }
            }
        }

        internal virtual System.Windows.Forms.Button Button2
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _Button2;
            }

            [System.Diagnostics.DebuggerNonUserCode(), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_Button2 is object)
                {
                    _Button2.Click -= Button2_Click;
                }

                _Button2 = value;
                if (_Button2 is object)
                {
                    _Button2.Click += Button2_Click;
                }
            }
        }

        internal virtual System.Windows.Forms.GroupBox GroupBox2
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _GroupBox2;
            }

            [System.Diagnostics.DebuggerNonUserCode(), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_GroupBox2 is object)
                {
                }

                _GroupBox2 = value;
                if (_GroupBox2 is object)
                {
                }
            }
        }

        /// <summary>
        /// CheckedChanged also fires when Form1_Load sets Checked from the config to a different
        /// value, so the Run registry entry is rewritten at startup in that case.
        /// </summary>
        internal virtual System.Windows.Forms.CheckBox CheckBox1
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _CheckBox1;
            }

            [System.Diagnostics.DebuggerNonUserCode(), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_CheckBox1 is object)
                {
                    _CheckBox1.CheckedChanged -= CheckBox1_CheckedChanged;
                }

                _CheckBox1 = value;
                if (_CheckBox1 is object)
                {
                    _CheckBox1.CheckedChanged += CheckBox1_CheckedChanged;
                }
            }
        }
        /// <summary>
        /// Creates the two group boxes: sound file, volume and browse button in the first, watched
        /// file path and browse button in the second, plus the autostart checkbox. Layout is
        /// suspended while they are placed. Label3 starts with a placeholder text that is not a
        /// rooted path, so scans skip it until a real file is chosen.
        /// </summary>
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            GroupBox1 = new System.Windows.Forms.GroupBox();
            NumericUpDown1 = new System.Windows.Forms.NumericUpDown();
            Label2 = new System.Windows.Forms.Label();
            Label1 = new FilePathLabel();
            Button1 = new System.Windows.Forms.Button();
            NotifyIcon1 = new System.Windows.Forms.NotifyIcon(components);
            Label3 = new FilePathLabel();
            Button2 = new System.Windows.Forms.Button();
            GroupBox2 = new System.Windows.Forms.GroupBox();
            CheckBox1 = new System.Windows.Forms.CheckBox();
            GroupBox1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)NumericUpDown1).BeginInit();
            GroupBox2.SuspendLayout();
            SuspendLayout();
            // 
            // GroupBox1
            // 
            GroupBox1.Controls.Add(NumericUpDown1);
            GroupBox1.Controls.Add(Label2);
            GroupBox1.Controls.Add(Label1);
            GroupBox1.Controls.Add(Button1);
            GroupBox1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 204);
            GroupBox1.ForeColor = System.Drawing.Color.Blue;
            GroupBox1.Location = new System.Drawing.Point(4, 4);
            GroupBox1.Name = "GroupBox1";
            GroupBox1.Size = new System.Drawing.Size(304, 70);
            GroupBox1.TabIndex = 0;
            GroupBox1.TabStop = false;
            GroupBox1.Text = "Настройки звука";
            // 
            // NumericUpDown1
            // 
            NumericUpDown1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 204);
            NumericUpDown1.Location = new System.Drawing.Point(246, 42);
            NumericUpDown1.Name = "NumericUpDown1";
            NumericUpDown1.Size = new System.Drawing.Size(52, 20);
            NumericUpDown1.TabIndex = 3;
            // 
            // Label2
            // 
            Label2.Location = new System.Drawing.Point(6, 44);
            Label2.Name = "Label2";
            Label2.Size = new System.Drawing.Size(242, 18);
            Label2.TabIndex = 2;
            Label2.Text = "Громкость (0-100)";
            Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // Label1
            // 
            Label1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 204);
            Label1.ForeColor = System.Drawing.SystemColors.ControlText;
            Label1.Location = new System.Drawing.Point(6, 18);
            Label1.Name = "Label1";
            Label1.Size = new System.Drawing.Size(258, 18);
            Label1.TabIndex = 1;
            // 
            // Button1
            // 
            Button1.Font = new System.Drawing.Font("Arial", 12f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 204);
            Button1.ForeColor = System.Drawing.SystemColors.ControlText;
            Button1.Location = new System.Drawing.Point(270, 16);
            Button1.Name = "Button1";
            Button1.Size = new System.Drawing.Size(28, 20);
            Button1.TabIndex = 0;
            Button1.Text = "...";
            // 
            // NotifyIcon1
            // 
            NotifyIcon1.Text = "Watching (sydario software)";
            NotifyIcon1.Visible = true;
            // 
            // Label3
            // 
            Label3.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 204);
            Label3.ForeColor = System.Drawing.SystemColors.ControlText;
            Label3.Location = new System.Drawing.Point(6, 18);
            Label3.Name = "Label3";
            Label3.Size = new System.Drawing.Size(260, 18);
            Label3.TabIndex = 1;
            Label3.Text = "Укажите файл";
            // 
            // Button2
            // 
            Button2.Font = new System.Drawing.Font("Arial", 12f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 204);
            Button2.ForeColor = System.Drawing.SystemColors.ControlText;
            Button2.Location = new System.Drawing.Point(270, 16);
            Button2.Name = "Button2";
            Button2.Size = new System.Drawing.Size(28, 20);
            Button2.TabIndex = 2;
            Button2.Text = "...";
            // 
            // GroupBox2
            // 
            GroupBox2.Controls.Add(Label3);
            GroupBox2.Controls.Add(Button2);
            GroupBox2.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 204);
            GroupBox2.ForeColor = System.Drawing.Color.Blue;
            GroupBox2.Location = new System.Drawing.Point(4, 78);
            GroupBox2.Name = "GroupBox2";
            GroupBox2.Size = new System.Drawing.Size(304, 42);
            GroupBox2.TabIndex = 3;
            GroupBox2.TabStop = false;
            GroupBox2.Text = "Путь к файлу для наблюдения";
            // 
            // CheckBox1
            // 
            CheckBox1.Location = new System.Drawing.Point(4, 124);
            CheckBox1.Name = "CheckBox1";
            CheckBox1.Size = new System.Drawing.Size(304, 18);
            CheckBox1.TabIndex = 4;
            CheckBox1.Text = "Запускать при старте операционной системы";
            // 
            // Form1
            // 
            AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            ClientSize = new System.Drawing.Size(312, 146);
            Controls.Add(CheckBox1);
            Controls.Add(GroupBox2);
            Controls.Add(GroupBox1);
            FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            MaximizeBox = false;
            Name = "Form1";
            ShowInTaskbar = false;
            StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            Text = "Watching";
            TopMost = true;
            GroupBox1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)NumericUpDown1).EndInit();
            GroupBox2.ResumeLayout(false);
            ResumeLayout(false);

        }
        public Form1()
        {
            Closing += Form1_Closing;
            Load += Form1_Load;
            Paint += Form1_Paint;
            Resize += Form1_Resize;
            // Must run before NotifyIcon1 and the other controls are used below.
            InitializeComponent();
            IsOnceStartUp = true;
            Event_Timer = new System.Windows.Forms.Timer();
            Event_Timer.Interval = 100;
            Event_Timer.Tick += Event_Timer_elapsed;
            // Created here but started only at the end of Form1_Load, after the paths have been
            // loaded.
            Scan_Timer = new System.Windows.Forms.Timer();
            Scan_Timer.Tick += Scan_Timer_Elapsed;
            CM = new braroTo.sydarioContextMenu.ContextMenu();
            braroTo.sydarioContextMenu.MenuItemsCollection argmiC;
            {
                ref var withBlock = ref CM;
                withBlock.MenuItems.DefaultHeight = 18;
                argmiC = CM.MenuItems.Items;
                // Item positions matter: CM_Selected switches on index 0 for the settings item and
                // index 2 for exit, while index 1 is the separator.
                argmiC.Add("Настройки...");
                argmiC.Add("-");
                argmiC.Add("Выход");
            }

            argmiC = null;
            NotifyIcon1.MouseUp += NI_MouseUp;
            CM.SelectedItem += CM_Selected;
            // Together with Left = -500 and Form1_Paint, this keeps the window out of sight until
            // the tray icon opens it.
            Visible = false;
            // Event_Timer puts this same icon back when the blink ends.
            NotifyIcon1.Icon = Icon;
            Left = -500;
            // The resource is rooted at the application folder, and AutoSave is switched on below.
            XMLres = new braroTo.HelperClasses.XMLResource(System.Windows.Forms.Application.StartupPath);
            DX = new braroTo.HelperClasses.DXSound(this, true);
            PlaceNI = new System.Drawing.Bitmap(16, 16);
            XMLres.AutoSave = true;
        }
        /// <summary>
        /// Any length change, whether the file grew or was truncated, counts as an event. For
        /// example, a stored length of 1200 and a current one of 1350 stores 1350, plays the sound
        /// and starts the blink. A stored -1 or an unchanged length only stores the current value.
        /// </summary>
        private void Scan_Timer_Elapsed(object sender, System.EventArgs e)
        // сканирование файла.
        {
            // A path that is not rooted, such as the placeholder, or a file that is missing skips
            // the tick without touching SaveFileLength. When the file reappears, its length is
            // compared with the last stored one.
            if (System.IO.Path.IsPathRooted(Label3.Text))
            {
                if (!System.IO.File.Exists(Label3.Text))
                {
                    return;
                }

                // FI is null if the file did not exist when its path was loaded or chosen, so it
                // is created on the first tick that finds the file.
                if (FI == null)
                {
                    CreateRefToFile();
                }

                // FileInfo caches its data, so without Refresh the Length would stay at its first
                // value and no change would ever be seen.
                FI.Refresh();
                tempFileLength = FI.Length;
                if ((tempFileLength == SaveFileLength) || (SaveFileLength == -1L))
                {
                    SaveFileLength = tempFileLength;
                }
                else
                {
                    SaveFileLength = tempFileLength;
                    // The volume is read at each alarm, so changes in the spin box apply without a
                    // restart.
                    DX.Volume(System.Convert.ToInt32(NumericUpDown1.Value));
                    if (!DX.Play(Label1.Text, false))
                    {
                        Microsoft.VisualBasic.Interaction.Beep();
                    }

                    // Resetting the counter restarts a blink that is already running instead of
                    // letting it end early.
                    DelayAnimationNI = 0;
                    Event_Timer.Start();
                }
            }
        }

        /// <summary>
        /// On each tick alternates a yellow and a lime 14x14 square framed in black, until the
        /// counter passes 30.
        /// </summary>
        private void Event_Timer_elapsed(object sender, System.EventArgs e)
        // рисуем во время событий.
        {
            DelayAnimationNI += 1;
            if (DelayAnimationNI > 30)
            {
                Event_Timer.Stop();
                NotifyIcon1.Icon = Icon;
            }
            else
            {
                var GGG = System.Drawing.Graphics.FromImage(PlaceNI);
                Trigger = !Trigger;
                if (Trigger)
                {
                    tempSB = new System.Drawing.SolidBrush(System.Drawing.Color.Yellow);
                    GGG.FillRectangle(tempSB, 1, 1, 14, 14);
                }
                else
                {
                    tempSB = new System.Drawing.SolidBrush(System.Drawing.Color.Lime);
                    GGG.FillRectangle(tempSB, 1, 1, 14, 14);
                }

                // The frame at 0..15 covers the outer ring of pixels around the fill drawn at
                // 1..14.
                GGG.DrawRectangle(new System.Drawing.Pen(System.Drawing.Color.Black), 0, 0, 15, 15);
                hIcon = PlaceNI.GetHicon();
                NotifyIcon1.Icon = System.Drawing.Icon.FromHandle(hIcon);
                DestroyIcon(hIcon);
            }
        }

        /// <summary>
        /// Picks the WAV file to play. Cancel leaves the label and the config unchanged. The path
        /// is saved to the config right away and again on close.
        /// </summary>
        private void Button1_Click(object sender, System.EventArgs e)
        {
            FD = new System.Windows.Forms.OpenFileDialog();
            var argFD = FD;
            argFD.AddExtension = true;
            argFD.CheckFileExists = true;
            argFD.CheckPathExists = true;
            argFD.DefaultExt = ".wav";
            argFD.DereferenceLinks = true;
            argFD.Filter = "Звуковой (*.Wav)|*.wav";
            argFD.Multiselect = false;
            argFD = null;
            if (FD.ShowDialog() == System.Windows.Forms.DialogResult.Cancel)
            {
                return;
            }

            Label1.Text = FD.FileName;
            XMLres.MainNode.SetValue("Path", "ToSoundFile", Label1.Text);
            FD.Dispose();
            FD = null;
        }

        /// <summary>
        /// Picks the watched file and rebuilds FI so the next scan reads the new file.
        /// SaveFileLength keeps the old file's last length, so the first scan of the new file
        /// compares against it.
        /// </summary>
        private void Button2_Click(object sender, System.EventArgs e)
        {
            FD = new System.Windows.Forms.OpenFileDialog();
            var argFD = FD;
            argFD.AddExtension = true;
            argFD.CheckFileExists = true;
            argFD.CheckPathExists = true;
            argFD.DefaultExt = ".log";
            argFD.DereferenceLinks = true;
            argFD.Filter = "Все (*.*)|*.*|Log (*.log)|*.log";
            argFD.Multiselect = false;
            argFD = null;
            if (FD.ShowDialog() == System.Windows.Forms.DialogResult.Cancel)
            {
                return;
            }

            Label3.Text = FD.FileName;
            CreateRefToFile();
            XMLres.MainNode.SetValue("Path", "ToFile", Label3.Text);
            FD.Dispose();
            FD = null;
        }

        /// <summary>
        /// Index 0 shows the window and index 2 closes the form, which runs Form1_Closing and saves
        /// the settings. The separator at index 1 has no case.
        /// </summary>
        private void CM_Selected(object sender, braroTo.sydarioContextMenu.MenuItem e)
        {
            switch (e.Index)
            {
                case 0:
                    {
                        // The first opening clears the flag so Form1_Paint stops hiding the form.
                        if (IsOnceStartUp)
                        {
                            IsOnceStartUp = false;
                            Show();
                        }
                        else
                        {
                            Visible = true;
                            Show();
                        }

                        WindowState = System.Windows.Forms.FormWindowState.Normal;
                        // Places the form at the bottom-right of the primary screen's working
                        // area. For example, a 1920x1040 working area and a 320x180 form give
                        // (1600, 860).
                        Location = new System.Drawing.Point(System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width - Width, System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height - Height);
                        break;
                    }

                case 2:
                    {
                        Close();
                        break;
                    }
            }
        }

        /// <summary>
        /// A right click opens the context menu at the cursor. A left click shows the form the
        /// first time and toggles its visibility after that, always placing it at the bottom-right
        /// corner.
        /// </summary>
        private void NI_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            if (e.Button == System.Windows.Forms.MouseButtons.Right)
            {
                CM.Show(this, System.Windows.Forms.Control.MousePosition);
            }

            if (e.Button == System.Windows.Forms.MouseButtons.Left)
            {
                if (IsOnceStartUp)
                {
                    IsOnceStartUp = false;
                    Show();
                }
                else
                {
                    Visible = !Visible;
                }

                WindowState = System.Windows.Forms.FormWindowState.Normal;
                Location = new System.Drawing.Point(System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width - Width, System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height - Height);
            }
        }

        /// <summary>
        /// Writes all four settings. Close is never cancelled, so closing the form ends the
        /// application.
        /// </summary>
        private void Form1_Closing(object sender, System.ComponentModel.CancelEventArgs e)
        {
            XMLres.MainNode.SetValue("Path", "ToSoundFile", Label1.Text);
            XMLres.MainNode.SetValue("Path", "ToFile", Label3.Text);
            XMLres.MainNode.SetValue("Sound", "Volume", System.Convert.ToInt32(NumericUpDown1.Value));
            XMLres.MainNode.SetValue("Auto", "StartUp", CheckBox1.Checked);
        }

        /// <summary>
        /// The config resource must be created or found and made active before any GetValue call.
        /// Each read supplies a default for a missing setting: autostart off, 1.wav in the
        /// application folder, the placeholder path, and volume 100.
        /// </summary>
        private void Form1_Load(object sender, System.EventArgs e)
        {
            XMLres.Create("Config", "WatchingConfig", false);
            XMLres.Extension = "xml";
            XMLres.Search();
            XMLres.ActiveResourceName = "Config";
            // Reset before scanning starts, so the first scan only records a baseline.
            SaveFileLength = -1L;
            CheckBox1.Checked = System.Convert.ToBoolean(XMLres.MainNode.GetValue("Auto", "StartUp", false));
            Label1.Text = System.Convert.ToString(XMLres.MainNode.GetValue("Path", "ToSoundFile", System.Windows.Forms.Application.StartupPath + @"\1.wav"));
            Label3.Text = System.Convert.ToString(XMLres.MainNode.GetValue("Path", "ToFile", "Укажите файл"));
            // A stored volume outside the spin box range (0-100 by default) makes this assignment
            // throw.
            NumericUpDown1.Value = System.Convert.ToInt32(XMLres.MainNode.GetValue("Sound", "Volume", 100));
            // Builds FI before the first scan tick, if the stored path already exists.
            CreateRefToFile();
            Scan_Timer.Start();
        }

        /// <summary>
        /// Application.Run shows the form at start, so this hides it again on paint until it is
        /// first opened from the tray.
        /// </summary>
        private void Form1_Paint(object sender, System.Windows.Forms.PaintEventArgs e)
        {
            if (IsOnceStartUp)
            {
                Visible = false;
                Hide();
            }
        }

        /// <summary>
        /// Minimizing sends the window back to the tray instead of the taskbar.
        /// </summary>
        private void Form1_Resize(object sender, System.EventArgs e)
        {
            if (WindowState == System.Windows.Forms.FormWindowState.Minimized)
            {
                Hide();
            }
        }

        /// <summary>
        /// Sets FI only for a rooted path to an existing file. Otherwise FI keeps its previous
        /// value, which may be null, and Scan_Timer_Elapsed checks for that.
        /// </summary>
        private void CreateRefToFile()
        {
            if (System.IO.Path.IsPathRooted(Label3.Text))
            {
                if (!System.IO.File.Exists(Label3.Text))
                {
                    return;
                }

                FI = new System.IO.FileInfo(Label3.Text);
            }
        }

        /// <summary>
        /// Adds or removes the "Watching" value under the current user's Run key, pointing at this
        /// executable. CreateSubKey opens the key or creates it, and DeleteValue with false does
        /// not throw when the value is absent. The flag is also stored in the config.
        /// </summary>
        private void CheckBox1_CheckedChanged(object sender, System.EventArgs e)
        {
            Microsoft.Win32.RegistryKey reKey;
            string regKeyStr = "Software\\Microsoft\\Windows\\CurrentVersion\\Run";
            reKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(regKeyStr);
            if (CheckBox1.Checked)
            {
                reKey.SetValue("Watching", System.Windows.Forms.Application.ExecutablePath);
            }
            else
            {
                reKey.DeleteValue("Watching", false);
            }

            XMLres.MainNode.SetValue("Auto", "StartUp", CheckBox1.Checked);
        }
    }
}
