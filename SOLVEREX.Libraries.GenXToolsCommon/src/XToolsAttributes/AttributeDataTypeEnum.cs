/*
 * The type an attribute's values are shown and converted as (cBaseAttribute.DisplayDataType).
 */
namespace SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes
{
    public enum AttributeDataTypeEnum
    {
        String,
        Integer,
        Float,
        Date,
        Boolean
    }
}
