/*
 * Describes one SQL parameter as a name, an integer type code, a column name, a string value and a
 * length.
 */
namespace AddIns.DTO
{
    public class SQLParameterDataObject
    {
        public string strParamName;
        public int intParamDataType;
        public string strParamColumnName;
        public string strParamValue;
        public int intParamLength;
    }
}
