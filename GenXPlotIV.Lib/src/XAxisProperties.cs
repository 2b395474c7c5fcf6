/*
 * Adds X-axis label rotation and axis alignment to the shared axis properties, with change
 * notification through SetField. Alignment starts as Near and rotation as null.
 */
using Melvevan.Libraries.VelviTia;
using SOLVEREX.Libraries.GenXPlotCommon;

namespace GenXPlotIV
{
    public class XAxisProperties : AxisPropertiesBase
    {
        private int? _labelRotation = null;
        private Enums.AxisAlignmentEnum _alignment = Enums.AxisAlignmentEnum.Near;

        public XAxisProperties()
        {
        }

        /// <summary>
        /// The base constructor copies the shared axis properties first, and only the two fields
        /// declared here are copied after it.
        /// </summary>
        public XAxisProperties(XAxisProperties oObject) : base(oObject)
        {
            LabelRotation     = oObject.LabelRotation;
            Alignment         = oObject.Alignment;
        }

        public int? LabelRotation
        {
            get => _labelRotation;
            set => SetField(ref _labelRotation, value);
        }

        public Enums.AxisAlignmentEnum Alignment
        {
            set => SetField(ref _alignment, value);
            get => _alignment;
        }
    }
}
