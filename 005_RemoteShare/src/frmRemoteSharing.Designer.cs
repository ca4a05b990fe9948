namespace RemoteShare
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmRemoteSharing : global::System.Windows.Forms.Form {
        private global::System.ComponentModel.IContainer components;

        // Form overrides dispose to clean up the component list.
        [global::System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing) {
            try {
                if (disposing && components != null) {
                    components.Dispose();
                }
            }
            finally {
                base.Dispose(disposing);
            }
        }

        // Required by the Windows Form Designer
        [global::System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent() {
            components = new global::System.ComponentModel.Container();
            global::System.ComponentModel.ComponentResourceManager resources = new global::System.ComponentModel.ComponentResourceManager(typeof(frmRemoteSharing));
            this.TextBox1 = new global::System.Windows.Forms.TextBox();
            this.TextBox2 = new global::System.Windows.Forms.TextBox();
            this.Label1 = new global::System.Windows.Forms.Label();
            this.Label2 = new global::System.Windows.Forms.Label();
            this.TextBox3 = new global::System.Windows.Forms.TextBox();
            this.Label3 = new global::System.Windows.Forms.Label();
            this.Label4 = new global::System.Windows.Forms.Label();
            this.TextBox4 = new global::System.Windows.Forms.TextBox();
            this.ListView1 = new global::System.Windows.Forms.ListView();
            this.colName = ((global::System.Windows.Forms.ColumnHeader)(new global::System.Windows.Forms.ColumnHeader()));
            this.columnPath = ((global::System.Windows.Forms.ColumnHeader)(new global::System.Windows.Forms.ColumnHeader()));
            this.columnInfo = ((global::System.Windows.Forms.ColumnHeader)(new global::System.Windows.Forms.ColumnHeader()));
            this.Panel1 = new global::System.Windows.Forms.Panel();
            this.Panel7 = new global::System.Windows.Forms.Panel();
            this.lblTituloPrograma = new global::System.Windows.Forms.Label();
            this.Panel2 = new global::System.Windows.Forms.Panel();
            this.Button3 = new global::System.Windows.Forms.Button();
            this.Button4 = new global::System.Windows.Forms.Button();
            this.Button1 = new global::System.Windows.Forms.Button();
            this.Button2 = new global::System.Windows.Forms.Button();
            this.MetroControlBox1 = new global::MetroSuite.MetroControlBox();
            this.ToolTip1 = new global::System.Windows.Forms.ToolTip(this.components);
            this.Panel1.SuspendLayout();
            this.Panel2.SuspendLayout();
            this.SuspendLayout();
            //
            //TextBox1
            //
            this.TextBox1.Anchor = ((global::System.Windows.Forms.AnchorStyles)((global::System.Windows.Forms.AnchorStyles.Top | global::System.Windows.Forms.AnchorStyles.Left) 
            | global::System.Windows.Forms.AnchorStyles.Right));
            this.TextBox1.BackColor = global::System.Drawing.Color.White;
            this.TextBox1.BorderStyle = global::System.Windows.Forms.BorderStyle.FixedSingle;
            this.TextBox1.Location = new global::System.Drawing.Point(107, 13);
            this.TextBox1.Name = "TextBox1";
            this.TextBox1.ReadOnly = true;
            this.TextBox1.Size = new global::System.Drawing.Size(599, 20);
            this.TextBox1.TabIndex = 1;
            //
            //TextBox2
            //
            this.TextBox2.Anchor = ((global::System.Windows.Forms.AnchorStyles)((global::System.Windows.Forms.AnchorStyles.Top | global::System.Windows.Forms.AnchorStyles.Left) 
            | global::System.Windows.Forms.AnchorStyles.Right));
            this.TextBox2.BorderStyle = global::System.Windows.Forms.BorderStyle.FixedSingle;
            this.TextBox2.Location = new global::System.Drawing.Point(107, 39);
            this.TextBox2.Name = "TextBox2";
            this.TextBox2.ReadOnly = true;
            this.TextBox2.Size = new global::System.Drawing.Size(599, 20);
            this.TextBox2.TabIndex = 2;
            //
            //Label1
            //
            this.Label1.AutoSize = true;
            this.Label1.Location = new global::System.Drawing.Point(24, 17);
            this.Label1.Name = "Label1";
            this.Label1.Size = new global::System.Drawing.Size(66, 13);
            this.Label1.TabIndex = 3;
            this.Label1.Text = "Remote Pc :";
            //
            //Label2
            //
            this.Label2.AutoSize = true;
            this.Label2.Location = new global::System.Drawing.Point(24, 43);
            this.Label2.Name = "Label2";
            this.Label2.Size = new global::System.Drawing.Size(72, 13);
            this.Label2.TabIndex = 4;
            this.Label2.Text = "Share Name :";
            //
            //TextBox3
            //
            this.TextBox3.Anchor = ((global::System.Windows.Forms.AnchorStyles)((global::System.Windows.Forms.AnchorStyles.Top | global::System.Windows.Forms.AnchorStyles.Left) 
            | global::System.Windows.Forms.AnchorStyles.Right));
            this.TextBox3.BorderStyle = global::System.Windows.Forms.BorderStyle.FixedSingle;
            this.TextBox3.Location = new global::System.Drawing.Point(107, 65);
            this.TextBox3.Name = "TextBox3";
            this.TextBox3.ReadOnly = true;
            this.TextBox3.Size = new global::System.Drawing.Size(599, 20);
            this.TextBox3.TabIndex = 8;
            //
            //Label3
            //
            this.Label3.AutoSize = true;
            this.Label3.Location = new global::System.Drawing.Point(24, 69);
            this.Label3.Name = "Label3";
            this.Label3.Size = new global::System.Drawing.Size(66, 13);
            this.Label3.TabIndex = 9;
            this.Label3.Text = "Share Path :";
            //
            //Label4
            //
            this.Label4.AutoSize = true;
            this.Label4.Location = new global::System.Drawing.Point(24, 95);
            this.Label4.Name = "Label4";
            this.Label4.Size = new global::System.Drawing.Size(62, 13);
            this.Label4.TabIndex = 10;
            this.Label4.Text = "Share Info :";
            //
            //TextBox4
            //
            this.TextBox4.Anchor = ((global::System.Windows.Forms.AnchorStyles)((global::System.Windows.Forms.AnchorStyles.Top | global::System.Windows.Forms.AnchorStyles.Left) 
            | global::System.Windows.Forms.AnchorStyles.Right));
            this.TextBox4.BorderStyle = global::System.Windows.Forms.BorderStyle.FixedSingle;
            this.TextBox4.Location = new global::System.Drawing.Point(107, 91);
            this.TextBox4.Name = "TextBox4";
            this.TextBox4.ReadOnly = true;
            this.TextBox4.Size = new global::System.Drawing.Size(599, 20);
            this.TextBox4.TabIndex = 11;
            //
            //ListView1
            //
            this.ListView1.Anchor = ((global::System.Windows.Forms.AnchorStyles)(((global::System.Windows.Forms.AnchorStyles.Top | global::System.Windows.Forms.AnchorStyles.Bottom) 
            | global::System.Windows.Forms.AnchorStyles.Left) 
            | global::System.Windows.Forms.AnchorStyles.Right));
            this.ListView1.Columns.AddRange(new global::System.Windows.Forms.ColumnHeader[] {this.colName, this.columnPath, this.columnInfo});
            this.ListView1.FullRowSelect = true;
            this.ListView1.GridLines = true;
            this.ListView1.Location = new global::System.Drawing.Point(26, 128);
            this.ListView1.Name = "ListView1";
            this.ListView1.Size = new global::System.Drawing.Size(680, 208);
            this.ListView1.Sorting = global::System.Windows.Forms.SortOrder.Ascending;
            this.ListView1.TabIndex = 12;
            this.ToolTip1.SetToolTip(this.ListView1, "Double click to open");
            this.ListView1.UseCompatibleStateImageBehavior = false;
            this.ListView1.View = global::System.Windows.Forms.View.Details;
            //
            //colName
            //
            this.colName.Text = "Name";
            this.colName.Width = 156;
            //
            //columnPath
            //
            this.columnPath.Text = "Path";
            this.columnPath.Width = 151;
            //
            //columnInfo
            //
            this.columnInfo.Text = "Info";
            this.columnInfo.Width = 344;
            //
            //Panel1
            //
            this.Panel1.BackColor = global::System.Drawing.Color.White;
            this.Panel1.Controls.Add(this.Label1);
            this.Panel1.Controls.Add(this.ListView1);
            this.Panel1.Controls.Add(this.TextBox1);
            this.Panel1.Controls.Add(this.TextBox4);
            this.Panel1.Controls.Add(this.TextBox2);
            this.Panel1.Controls.Add(this.Label4);
            this.Panel1.Controls.Add(this.Label2);
            this.Panel1.Controls.Add(this.Label3);
            this.Panel1.Controls.Add(this.TextBox3);
            this.Panel1.Dock = global::System.Windows.Forms.DockStyle.Fill;
            this.Panel1.Location = new global::System.Drawing.Point(1, 35);
            this.Panel1.Name = "Panel1";
            this.Panel1.Size = new global::System.Drawing.Size(731, 356);
            this.Panel1.TabIndex = 14;
            //
            //Panel7
            //
            this.Panel7.BackColor = global::System.Drawing.Color.Gainsboro;
            this.Panel7.Dock = global::System.Windows.Forms.DockStyle.Bottom;
            this.Panel7.Location = new global::System.Drawing.Point(1, 33);
            this.Panel7.Name = "Panel7";
            this.Panel7.Size = new global::System.Drawing.Size(730, 1);
            this.Panel7.TabIndex = 5;
            //
            //lblTituloPrograma
            //
            this.lblTituloPrograma.AutoSize = true;
            this.lblTituloPrograma.Font = new global::System.Drawing.Font("Microsoft Sans Serif", 9f, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, System.Convert.ToByte(0));
            this.lblTituloPrograma.ForeColor = global::System.Drawing.SystemColors.ControlDarkDark;
            this.lblTituloPrograma.Location = new global::System.Drawing.Point(100, 8);
            this.lblTituloPrograma.Name = "lblTituloPrograma";
            this.lblTituloPrograma.Size = new global::System.Drawing.Size(97, 15);
            this.lblTituloPrograma.TabIndex = 4;
            this.lblTituloPrograma.Tag = "10001";
            this.lblTituloPrograma.Text = "Remote Sharing";
            //
            //Panel2
            //
            this.Panel2.BackColor = global::System.Drawing.Color.White;
            this.Panel2.Controls.Add(this.Button3);
            this.Panel2.Controls.Add(this.Button4);
            this.Panel2.Controls.Add(this.Button1);
            this.Panel2.Controls.Add(this.Button2);
            this.Panel2.Controls.Add(this.MetroControlBox1);
            this.Panel2.Controls.Add(this.lblTituloPrograma);
            this.Panel2.Controls.Add(this.Panel7);
            this.Panel2.Dock = global::System.Windows.Forms.DockStyle.Top;
            this.Panel2.Location = new global::System.Drawing.Point(1, 1);
            this.Panel2.Name = "Panel2";
            this.Panel2.Padding = new global::System.Windows.Forms.Padding(1, 0, 0, 0);
            this.Panel2.Size = new global::System.Drawing.Size(731, 34);
            this.Panel2.TabIndex = 13;
            //
            //Button3
            //
            this.Button3.Cursor = global::System.Windows.Forms.Cursors.Hand;
            this.Button3.Dock = global::System.Windows.Forms.DockStyle.Left;
            this.Button3.Enabled = false;
            this.Button3.FlatAppearance.BorderSize = 0;
            this.Button3.FlatStyle = global::System.Windows.Forms.FlatStyle.Flat;
            this.Button3.Image = global::RemoteShare.My.Resources.Resources.cancelar24x24;
            this.Button3.Location = new global::System.Drawing.Point(91, 0);
            this.Button3.Name = "Button3";
            this.Button3.Size = new global::System.Drawing.Size(30, 33);
            this.Button3.TabIndex = 7;
            this.ToolTip1.SetToolTip(this.Button3, "Remove");
            this.Button3.UseVisualStyleBackColor = true;
            //
            //Button4
            //
            this.Button4.Cursor = global::System.Windows.Forms.Cursors.Hand;
            this.Button4.Dock = global::System.Windows.Forms.DockStyle.Left;
            this.Button4.FlatAppearance.BorderSize = 0;
            this.Button4.FlatStyle = global::System.Windows.Forms.FlatStyle.Flat;
            this.Button4.Image = global::RemoteShare.My.Resources.Resources.salvar24x24;
            this.Button4.Location = new global::System.Drawing.Point(61, 0);
            this.Button4.Name = "Button4";
            this.Button4.Size = new global::System.Drawing.Size(30, 33);
            this.Button4.TabIndex = 8;
            this.ToolTip1.SetToolTip(this.Button4, "Save");
            this.Button4.UseVisualStyleBackColor = true;
            this.Button4.Visible = false;
            //
            //Button1
            //
            this.Button1.Cursor = global::System.Windows.Forms.Cursors.Hand;
            this.Button1.Dock = global::System.Windows.Forms.DockStyle.Left;
            this.Button1.Enabled = false;
            this.Button1.FlatAppearance.BorderSize = 0;
            this.Button1.FlatStyle = global::System.Windows.Forms.FlatStyle.Flat;
            this.Button1.Image = global::RemoteShare.My.Resources.Resources.novo24x24;
            this.Button1.Location = new global::System.Drawing.Point(31, 0);
            this.Button1.Name = "Button1";
            this.Button1.Size = new global::System.Drawing.Size(30, 33);
            this.Button1.TabIndex = 0;
            this.ToolTip1.SetToolTip(this.Button1, "New");
            this.Button1.UseVisualStyleBackColor = true;
            //
            //Button2
            //
            this.Button2.Cursor = global::System.Windows.Forms.Cursors.Hand;
            this.Button2.Dock = global::System.Windows.Forms.DockStyle.Left;
            this.Button2.Enabled = false;
            this.Button2.FlatAppearance.BorderSize = 0;
            this.Button2.FlatStyle = global::System.Windows.Forms.FlatStyle.Flat;
            this.Button2.Image = global::RemoteShare.My.Resources.Resources.procurar24x24;
            this.Button2.Location = new global::System.Drawing.Point(1, 0);
            this.Button2.Name = "Button2";
            this.Button2.Size = new global::System.Drawing.Size(30, 33);
            this.Button2.TabIndex = 6;
            this.ToolTip1.SetToolTip(this.Button2, "Show");
            this.Button2.UseVisualStyleBackColor = true;
            //
            //MetroControlBox1
            //
            this.MetroControlBox1.BoxMaximize = false;
            this.MetroControlBox1.BoxMinimize = false;
            this.MetroControlBox1.Dock = global::System.Windows.Forms.DockStyle.Right;
            this.MetroControlBox1.FormHeight = 0;
            this.MetroControlBox1.FormWidth = 0;
            this.MetroControlBox1.Location = new global::System.Drawing.Point(621, 0);
            this.MetroControlBox1.Name = "MetroControlBox1";
            this.MetroControlBox1.Size = new global::System.Drawing.Size(110, 26);
            this.MetroControlBox1.TabIndex = 6;
            //
            //frmRemoteSharing
            //
            this.AutoScaleDimensions = new global::System.Drawing.SizeF(6f, 13f);
            this.AutoScaleMode = global::System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = global::System.Drawing.Color.Black;
            this.ClientSize = new global::System.Drawing.Size(733, 392);
            this.Controls.Add(this.Panel1);
            this.Controls.Add(this.Panel2);
            this.FormBorderStyle = global::System.Windows.Forms.FormBorderStyle.None;
            this.Icon = ((global::System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmRemoteSharing";
            this.Padding = new global::System.Windows.Forms.Padding(1);
            this.StartPosition = global::System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Remote Sharing";
            this.Panel1.ResumeLayout(false);
            this.Panel1.PerformLayout();
            this.Panel2.ResumeLayout(false);
            this.Panel2.PerformLayout();
            this.ResumeLayout(false);
        }
        internal virtual global::System.Windows.Forms.Button Button1 {
            get {
                return _Button1;
            }
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set {
                global::System.EventHandler value1 = new global::System.EventHandler(Button1_Click);
                global::System.Windows.Forms.Button tempVar = _Button1;
                if (tempVar != null) {
                    tempVar.Click -= value1;
                }
                _Button1 = value;
                tempVar = _Button1;
                if (tempVar != null) {
                    tempVar.Click += value1;
                }
            }
        }
        private global::System.Windows.Forms.Button _Button1;
        internal virtual global::System.Windows.Forms.TextBox TextBox1 {
            get {
                return _TextBox1;
            }
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set {
                global::System.EventHandler value1 = new global::System.EventHandler(TextBox1_TextChanged);
                global::System.Windows.Forms.KeyEventHandler value2 = new global::System.Windows.Forms.KeyEventHandler(TextBox1_KeyUp);
                global::System.Windows.Forms.TextBox tempVar = _TextBox1;
                if (tempVar != null) {
                    tempVar.TextChanged -= value1;
                    tempVar.KeyUp -= value2;
                }
                _TextBox1 = value;
                tempVar = _TextBox1;
                if (tempVar != null) {
                    tempVar.TextChanged += value1;
                    tempVar.KeyUp += value2;
                }
            }
        }
        private global::System.Windows.Forms.TextBox _TextBox1;
        internal virtual global::System.Windows.Forms.TextBox TextBox2 {
            get {
                return _TextBox2;
            }
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set {
                global::System.EventHandler value1 = new global::System.EventHandler(TextBox2_TextChanged);
                global::System.Windows.Forms.TextBox tempVar = _TextBox2;
                if (tempVar != null) {
                    tempVar.TextChanged -= value1;
                }
                _TextBox2 = value;
                tempVar = _TextBox2;
                if (tempVar != null) {
                    tempVar.TextChanged += value1;
                }
            }
        }
        private global::System.Windows.Forms.TextBox _TextBox2;
        internal virtual global::System.Windows.Forms.Label Label1 {
            get {
                return _Label1;
            }
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set {
                _Label1 = value;
            }
        }
        private global::System.Windows.Forms.Label _Label1;
        internal virtual global::System.Windows.Forms.Label Label2 {
            get {
                return _Label2;
            }
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set {
                _Label2 = value;
            }
        }
        private global::System.Windows.Forms.Label _Label2;
        internal virtual global::System.Windows.Forms.Button Button2 {
            get {
                return _Button2;
            }
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set {
                global::System.EventHandler value1 = new global::System.EventHandler(Button2_Click);
                global::System.Windows.Forms.Button tempVar = _Button2;
                if (tempVar != null) {
                    tempVar.Click -= value1;
                }
                _Button2 = value;
                tempVar = _Button2;
                if (tempVar != null) {
                    tempVar.Click += value1;
                }
            }
        }
        private global::System.Windows.Forms.Button _Button2;
        internal virtual global::System.Windows.Forms.Button Button3 {
            get {
                return _Button3;
            }
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set {
                global::System.EventHandler value1 = new global::System.EventHandler(Button3_Click);
                global::System.Windows.Forms.Button tempVar = _Button3;
                if (tempVar != null) {
                    tempVar.Click -= value1;
                }
                _Button3 = value;
                tempVar = _Button3;
                if (tempVar != null) {
                    tempVar.Click += value1;
                }
            }
        }
        private global::System.Windows.Forms.Button _Button3;
        internal virtual global::System.Windows.Forms.TextBox TextBox3 {
            get {
                return _TextBox3;
            }
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set {
                global::System.EventHandler value1 = new global::System.EventHandler(TextBox3_TextChanged);
                global::System.Windows.Forms.TextBox tempVar = _TextBox3;
                if (tempVar != null) {
                    tempVar.TextChanged -= value1;
                }
                _TextBox3 = value;
                tempVar = _TextBox3;
                if (tempVar != null) {
                    tempVar.TextChanged += value1;
                }
            }
        }
        private global::System.Windows.Forms.TextBox _TextBox3;
        internal virtual global::System.Windows.Forms.Label Label3 {
            get {
                return _Label3;
            }
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set {
                _Label3 = value;
            }
        }
        private global::System.Windows.Forms.Label _Label3;
        internal virtual global::System.Windows.Forms.Label Label4 {
            get {
                return _Label4;
            }
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set {
                _Label4 = value;
            }
        }
        private global::System.Windows.Forms.Label _Label4;
        internal virtual global::System.Windows.Forms.TextBox TextBox4 {
            get {
                return _TextBox4;
            }
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set {
                global::System.EventHandler value1 = new global::System.EventHandler(TextBox4_TextChanged);
                global::System.Windows.Forms.TextBox tempVar = _TextBox4;
                if (tempVar != null) {
                    tempVar.TextChanged -= value1;
                }
                _TextBox4 = value;
                tempVar = _TextBox4;
                if (tempVar != null) {
                    tempVar.TextChanged += value1;
                }
            }
        }
        private global::System.Windows.Forms.TextBox _TextBox4;
        internal virtual global::System.Windows.Forms.ListView ListView1 {
            get {
                return _ListView1;
            }
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set {
                global::System.EventHandler value1 = new global::System.EventHandler(ListView1_DoubleClick);
                global::System.EventHandler value2 = new global::System.EventHandler(ListView1_Click);
                global::System.EventHandler value3 = new global::System.EventHandler(ListView1_LostFocus);
                global::System.Windows.Forms.ListView tempVar = _ListView1;
                if (tempVar != null) {
                    tempVar.DoubleClick -= value1;
                    tempVar.Click -= value2;
                    tempVar.LostFocus -= value3;
                }
                _ListView1 = value;
                tempVar = _ListView1;
                if (tempVar != null) {
                    tempVar.DoubleClick += value1;
                    tempVar.Click += value2;
                    tempVar.LostFocus += value3;
                }
            }
        }
        private global::System.Windows.Forms.ListView _ListView1;
        internal virtual global::System.Windows.Forms.ColumnHeader colName {
            get {
                return _colName;
            }
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set {
                _colName = value;
            }
        }
        private global::System.Windows.Forms.ColumnHeader _colName;
        internal virtual global::System.Windows.Forms.ColumnHeader columnPath {
            get {
                return _columnPath;
            }
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set {
                _columnPath = value;
            }
        }
        private global::System.Windows.Forms.ColumnHeader _columnPath;
        internal virtual global::System.Windows.Forms.ColumnHeader columnInfo {
            get {
                return _columnInfo;
            }
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set {
                _columnInfo = value;
            }
        }
        private global::System.Windows.Forms.ColumnHeader _columnInfo;
        internal virtual global::System.Windows.Forms.Panel Panel1 {
            get {
                return _Panel1;
            }
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set {
                _Panel1 = value;
            }
        }
        private global::System.Windows.Forms.Panel _Panel1;
        internal virtual global::System.Windows.Forms.Panel Panel7 {
            get {
                return _Panel7;
            }
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set {
                _Panel7 = value;
            }
        }
        private global::System.Windows.Forms.Panel _Panel7;
        internal virtual global::System.Windows.Forms.Label lblTituloPrograma {
            get {
                return _lblTituloPrograma;
            }
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set {
                _lblTituloPrograma = value;
            }
        }
        private global::System.Windows.Forms.Label _lblTituloPrograma;
        internal virtual global::System.Windows.Forms.Panel Panel2 {
            get {
                return _Panel2;
            }
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set {
                global::System.Windows.Forms.MouseEventHandler value1 = new global::System.Windows.Forms.MouseEventHandler(Panel2_MouseDown);
                global::System.Windows.Forms.MouseEventHandler value2 = new global::System.Windows.Forms.MouseEventHandler(Panel2_MouseMove);
                global::System.Windows.Forms.Panel tempVar = _Panel2;
                if (tempVar != null) {
                    tempVar.MouseDown -= value1;
                    tempVar.MouseMove -= value2;
                }
                _Panel2 = value;
                tempVar = _Panel2;
                if (tempVar != null) {
                    tempVar.MouseDown += value1;
                    tempVar.MouseMove += value2;
                }
            }
        }
        private global::System.Windows.Forms.Panel _Panel2;
        internal virtual global::MetroSuite.MetroControlBox MetroControlBox1 {
            get {
                return _MetroControlBox1;
            }
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set {
                _MetroControlBox1 = value;
            }
        }
        private global::MetroSuite.MetroControlBox _MetroControlBox1;
        internal virtual global::System.Windows.Forms.ToolTip ToolTip1 {
            get {
                return _ToolTip1;
            }
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set {
                _ToolTip1 = value;
            }
        }
        private global::System.Windows.Forms.ToolTip _ToolTip1;
        internal virtual global::System.Windows.Forms.Button Button4 {
            get {
                return _Button4;
            }
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set {
                global::System.EventHandler value1 = new global::System.EventHandler(Button4_Click);
                global::System.Windows.Forms.Button tempVar = _Button4;
                if (tempVar != null) {
                    tempVar.Click -= value1;
                }
                _Button4 = value;
                tempVar = _Button4;
                if (tempVar != null) {
                    tempVar.Click += value1;
                }
            }
        }
        private global::System.Windows.Forms.Button _Button4;
    }
}
