/*
 * Builds the plain password dialog from its designer layout when constructed.
 */
using System.Windows.Forms;

namespace SOLVEREX.Libraries.PlotAnythingCommon
{
    internal partial class frmPassword : Form
    {
        public frmPassword()
        {
            InitializeComponent();
        }
    }
}
