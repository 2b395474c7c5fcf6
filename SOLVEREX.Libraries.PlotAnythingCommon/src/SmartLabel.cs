/*
 * A Label that draws its own text with TextRenderer, wrapping words and trimming overflow with an
 * ellipsis, while following TextAlign. OnPaint turns the ContentAlignment value into
 * TextFormatFlags and draws within the client rectangle. The constructors and Dispose follow the
 * designer component pattern, in which an optional container takes ownership of the label.
 */
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace SOLVEREX.Libraries.PlotAnythingCommon
{
    public class SmartLabel : Label
    {
        // Fields
        private IContainer components;

        // Methods
        protected override void OnPaint(PaintEventArgs e)
        {
            // Word wrap and the end ellipsis are always on; the alignment flags are OR-ed in
            // below.
            TextFormatFlags fmt = TextFormatFlags.EndEllipsis | TextFormatFlags.WordBreak;
            e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit;
            // Each alignment adds one vertical and one horizontal flag. Default, Top and Left are
            // all zero, so top and left are the implicit positions; e.g. MiddleRight adds
            // VerticalCenter | Right, and TopLeft adds nothing.
            switch (base.TextAlign)
            {
                case ContentAlignment.BottomCenter:
                    fmt |= TextFormatFlags.Bottom | TextFormatFlags.HorizontalCenter;
                    break;

                case ContentAlignment.BottomLeft:
                    fmt |= TextFormatFlags.Bottom | TextFormatFlags.Default;
                    break;

                case ContentAlignment.BottomRight:
                    fmt |= TextFormatFlags.Bottom | TextFormatFlags.Right;
                    break;

                case ContentAlignment.MiddleCenter:
                    fmt |= TextFormatFlags.VerticalCenter | TextFormatFlags.HorizontalCenter;
                    break;

                case ContentAlignment.MiddleLeft:
                    fmt |= TextFormatFlags.VerticalCenter | TextFormatFlags.Default;
                    break;

                case ContentAlignment.MiddleRight:
                    fmt |= TextFormatFlags.VerticalCenter | TextFormatFlags.Right;
                    break;

                case ContentAlignment.TopCenter:
                    fmt |= TextFormatFlags.Default | TextFormatFlags.HorizontalCenter;
                    break;

                case ContentAlignment.TopLeft:
                    fmt |= TextFormatFlags.Default | TextFormatFlags.Default;
                    break;

                case ContentAlignment.TopRight:
                    fmt |= TextFormatFlags.Default | TextFormatFlags.Right;
                    break;
            }
            // Text is laid out over the whole ClientRectangle, so the label's Padding is not
            // applied.
            TextRenderer.DrawText(e.Graphics, base.Text, base.Font, base.ClientRectangle, base.ForeColor, base.BackColor, fmt);
        }

        [System.Diagnostics.DebuggerNonUserCode]
        public SmartLabel(IContainer container)
            : this()
        {
            // A supplied container takes ownership and disposes this label together with itself.
            if (container != null)
            {
                container.Add(this);
            }
        }

        [System.Diagnostics.DebuggerNonUserCode]
        public SmartLabel()
            : base()
        {
            this.InitializeComponent();
        }

        [System.Diagnostics.DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            try
            {
                // Child components are released only on explicit disposal; the finally block still
                // disposes the base Label if that throws.
                if ((disposing && (this.components != null)))
                {
                    this.components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        [System.Diagnostics.DebuggerStepThrough]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
        }
    }
}
