using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace SOLVEREX.Libraries.PlotAnythingCommon.Security
{
    public partial class frmPassword : Form
    {

        // Form overrides dispose to clean up the component list.
        protected override void Dispose(bool disposing)
        {
            if (disposing && components is not null)
            {
                components.Dispose();
            }

            base.Dispose(disposing);
        }

        private TextBox _txtConfirmPassword;

        internal virtual TextBox txtConfirmPassword
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return _txtConfirmPassword;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_txtConfirmPassword is not null)
                {
                    _txtConfirmPassword.Validating -= txtConfirmPassword_Validating;
                }

                _txtConfirmPassword = value;
                if (_txtConfirmPassword is not null)
                {
                    _txtConfirmPassword.Validating += txtConfirmPassword_Validating;
                }
            }
        }

        private TextBox _txtPassword;

        internal virtual TextBox txtPassword
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return _txtPassword;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_txtPassword is not null)
                {
                    _txtPassword.Validating -= txtPassword_Validating;
                }

                _txtPassword = value;
                if (_txtPassword is not null)
                {
                    _txtPassword.Validating += txtPassword_Validating;
                }
            }
        }

        private Label _Label6;

        internal virtual Label Label6
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return _Label6;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label6 = value;
            }
        }

        private Label _Label5;

        internal virtual Label Label5
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return _Label5;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label5 = value;
            }
        }

        private Label _lblCaption;

        internal virtual Label lblCaption
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return _lblCaption;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _lblCaption = value;
            }
        }

        private ErrorProvider _ErrorProvider1;

        internal virtual ErrorProvider ErrorProvider1
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return _ErrorProvider1;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _ErrorProvider1 = value;
            }
        }

        private Panel _pPassword;

        internal virtual Panel pPassword
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return _pPassword;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _pPassword = value;
            }
        }

        internal virtual PictureBox PictureBox1
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return _PictureBox1;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _PictureBox1 = value;
            }
        }

        private Panel _Panel2;

        internal virtual Panel Panel2
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return _Panel2;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Panel2 = value;
            }
        }

        private Panel _pConfirmPassword;

        internal virtual Panel pConfirmPassword
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return _pConfirmPassword;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _pConfirmPassword = value;
            }
        }

        private TableLayoutPanel _TableLayoutPanel1;

        internal virtual TableLayoutPanel TableLayoutPanel1
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return _TableLayoutPanel1;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _TableLayoutPanel1 = value;
            }
        }

        private Button _OK_Button;

        internal virtual Button OK_Button
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return _OK_Button;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_OK_Button is not null)
                {
                    _OK_Button.Click -= cmdOk_Click;
                }

                _OK_Button = value;
                if (_OK_Button is not null)
                {
                    _OK_Button.Click += cmdOk_Click;
                }
            }
        }

        private Button _Cancel_Button;

        internal virtual Button Cancel_Button
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return _Cancel_Button;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Cancel_Button = value;
            }
        }

        // NOTE: The following procedure is required by the Windows Form Designer
        // It can be modified using the Windows Form Designer.  
        // Do not modify it using the code editor.
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(frmPassword));
            _txtConfirmPassword = new TextBox();
            _txtConfirmPassword.Validating += txtConfirmPassword_Validating;
            _txtPassword = new TextBox();
            _txtPassword.Validating += txtPassword_Validating;
            _Label6 = new Label();
            _Label5 = new Label();
            _lblCaption = new Label();
            _ErrorProvider1 = new ErrorProvider(components);
            _pPassword = new Panel();
            _PictureBox1 = new PictureBox();
            _pConfirmPassword = new Panel();
            _Panel2 = new Panel();
            _TableLayoutPanel1 = new TableLayoutPanel();
            _OK_Button = new Button();
            _OK_Button.Click += cmdOk_Click;
            _Cancel_Button = new Button();
            ((System.ComponentModel.ISupportInitialize)_ErrorProvider1).BeginInit();
            _pPassword.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)_PictureBox1).BeginInit();
            _pConfirmPassword.SuspendLayout();
            _Panel2.SuspendLayout();
            _TableLayoutPanel1.SuspendLayout();
            SuspendLayout();
            // 
            // _txtConfirmPassword
            // 
            _txtConfirmPassword.Location = new Point(147, 4);
            _txtConfirmPassword.MaxLength = 30;
            _txtConfirmPassword.Name = "_txtConfirmPassword";
            _txtConfirmPassword.Size = new Size(228, 20);
            _txtConfirmPassword.TabIndex = 0;
            _txtConfirmPassword.UseSystemPasswordChar = true;
            // 
            // _txtPassword
            // 
            _txtPassword.Location = new Point(147, 46);
            _txtPassword.MaxLength = 30;
            _txtPassword.Name = "_txtPassword";
            _txtPassword.Size = new Size(228, 20);
            _txtPassword.TabIndex = 0;
            _txtPassword.UseSystemPasswordChar = true;
            // 
            // _Label6
            // 
            _Label6.AutoSize = true;
            _Label6.Location = new Point(50, 7);
            _Label6.Name = "_Label6";
            _Label6.Size = new Size(91, 13);
            _Label6.TabIndex = 1;
            _Label6.Text = "Confirm Password";
            // 
            // _Label5
            // 
            _Label5.AutoSize = true;
            _Label5.Location = new Point(50, 49);
            _Label5.Name = "_Label5";
            _Label5.Size = new Size(53, 13);
            _Label5.TabIndex = 1;
            _Label5.Text = "Password";
            // 
            // _lblCaption
            // 
            _lblCaption.AutoSize = true;
            _lblCaption.Font = new Font("Microsoft Sans Serif", 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
            _lblCaption.Location = new Point(50, 12);
            _lblCaption.MaximumSize = new Size(350, 40);
            _lblCaption.Name = "_lblCaption";
            _lblCaption.Size = new Size(95, 13);
            _lblCaption.TabIndex = 2;
            _lblCaption.Text = "Enter Password";
            // 
            // _ErrorProvider1
            // 
            _ErrorProvider1.BlinkStyle = ErrorBlinkStyle.NeverBlink;
            _ErrorProvider1.ContainerControl = this;
            // 
            // _pPassword
            // 
            _pPassword.Controls.Add(_PictureBox1);
            _pPassword.Controls.Add(_txtPassword);
            _pPassword.Controls.Add(_Label5);
            _pPassword.Controls.Add(_lblCaption);
            _pPassword.Dock = DockStyle.Top;
            _pPassword.Location = new Point(0, 0);
            _pPassword.Name = "_pPassword";
            _pPassword.Size = new Size(406, 69);
            _pPassword.TabIndex = 0;
            // 
            // _PictureBox1
            // 
            _PictureBox1.Image = (Image)resources.GetObject("PictureBox1.Image");
            _PictureBox1.Location = new Point(12, 10);
            _PictureBox1.Name = "_PictureBox1";
            _PictureBox1.Size = new Size(32, 32);
            _PictureBox1.SizeMode = PictureBoxSizeMode.AutoSize;
            _PictureBox1.TabIndex = 3;
            _PictureBox1.TabStop = false;
            // 
            // _pConfirmPassword
            // 
            _pConfirmPassword.Controls.Add(_txtConfirmPassword);
            _pConfirmPassword.Controls.Add(_Label6);
            _pConfirmPassword.Dock = DockStyle.Top;
            _pConfirmPassword.Location = new Point(0, 69);
            _pConfirmPassword.Name = "_pConfirmPassword";
            _pConfirmPassword.Size = new Size(406, 35);
            _pConfirmPassword.TabIndex = 1;
            // 
            // _Panel2
            // 
            _Panel2.Controls.Add(_TableLayoutPanel1);
            _Panel2.Dock = DockStyle.Top;
            _Panel2.Location = new Point(0, 104);
            _Panel2.Name = "_Panel2";
            _Panel2.Size = new Size(406, 36);
            _Panel2.TabIndex = 2;
            // 
            // _TableLayoutPanel1
            // 
            _TableLayoutPanel1.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            _TableLayoutPanel1.ColumnCount = 2;
            _TableLayoutPanel1.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 50.0f));
            _TableLayoutPanel1.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 50.0f));
            _TableLayoutPanel1.Controls.Add(_OK_Button, 0, 0);
            _TableLayoutPanel1.Controls.Add(_Cancel_Button, 1, 0);
            _TableLayoutPanel1.Location = new Point(215, 4);
            _TableLayoutPanel1.Name = "_TableLayoutPanel1";
            _TableLayoutPanel1.RowCount = 1;
            _TableLayoutPanel1.RowStyles.Add(new RowStyle(SizeType.Percent, 50.0f));
            _TableLayoutPanel1.Size = new Size(161, 29);
            _TableLayoutPanel1.TabIndex = 0;
            // 
            // _OK_Button
            // 
            _OK_Button.Anchor = AnchorStyles.None;
            _OK_Button.FlatStyle = FlatStyle.Popup;
            _OK_Button.Location = new Point(3, 3);
            _OK_Button.Name = "_OK_Button";
            _OK_Button.Size = new Size(74, 23);
            _OK_Button.TabIndex = 0;
            _OK_Button.Text = "OK";
            // 
            // _Cancel_Button
            // 
            _Cancel_Button.Anchor = AnchorStyles.None;
            _Cancel_Button.DialogResult = DialogResult.Cancel;
            _Cancel_Button.FlatStyle = FlatStyle.Popup;
            _Cancel_Button.Location = new Point(83, 3);
            _Cancel_Button.Name = "_Cancel_Button";
            _Cancel_Button.Size = new Size(75, 23);
            _Cancel_Button.TabIndex = 1;
            _Cancel_Button.Text = "Cancel";
            // 
            // frmPassword
            // 
            AcceptButton = _OK_Button;
            AutoScaleDimensions = new SizeF(6.0f, 13.0f);
            AutoScaleMode = AutoScaleMode.Font;
            AutoValidate = AutoValidate.EnableAllowFocusChange;
            BackColor = SystemColors.Control;
            ClientSize = new Size(406, 142);
            Controls.Add(_Panel2);
            Controls.Add(_pConfirmPassword);
            Controls.Add(_pPassword);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "frmPassword";
            ShowIcon = false;
            StartPosition = FormStartPosition.CenterParent;
            Text = "Password";
            ((System.ComponentModel.ISupportInitialize)_ErrorProvider1).EndInit();
            _pPassword.ResumeLayout(false);
            _pPassword.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)_PictureBox1).EndInit();
            _pConfirmPassword.ResumeLayout(false);
            _pConfirmPassword.PerformLayout();
            _Panel2.ResumeLayout(false);
            _TableLayoutPanel1.ResumeLayout(false);
            ResumeLayout(false);
        }

        private System.ComponentModel.IContainer components;
        private PictureBox _PictureBox1;
    }
}
