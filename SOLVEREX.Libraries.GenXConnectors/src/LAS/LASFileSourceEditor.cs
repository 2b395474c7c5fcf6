/*
 * Gives the inherited FileOrURL property editor a LAS file description and extension.
 */
namespace SOLVEREX.Libraries.GenXConnectors.LAS
{
    public class LASFileSourceEditor : FileSourcePropertyEditor
    {
        public LASFileSourceEditor()
        {
            _fileTypeDescription = "LAS";
            _fileTypeExtention = "las";
        }
    }
}
