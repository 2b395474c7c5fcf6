/*
 * Hands out the library's shared icons as System.Drawing.Image values read from the embedded
 * resources, one accessor per icon, and a single-quote constant.
 */
using SOLVEREX.Libraries.PlotAnythingCommon.My.Resources;

namespace SOLVEREX.Libraries.PlotAnythingCommon
{
    public static class Globals
    {
        public static System.Drawing.Image CommonFilterIcon()
        {
            return (System.Drawing.Image)Resources.filter16;
        }
        
        public static System.Drawing.Image CommonInfoIcon()
        {
            return (System.Drawing.Image)Resources.info16;
        }

        public static System.Drawing.Image CommonFavoriteIcon()
        {
            return (System.Drawing.Image)Resources.fav16;
        }

        public static System.Drawing.Image CommonColumnsIcon()
        {
            return (System.Drawing.Image)Resources.columns16;
        }

        /// <summary>
        /// A compile-time constant, so any assembly that references it embeds the value when it is
        /// built.
        /// </summary>
        public const string DefaultDateChar = "'";
    }
}
