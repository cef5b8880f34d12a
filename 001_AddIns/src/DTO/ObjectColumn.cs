using System.Collections.Generic;
using Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations.SharedConstants;

namespace AddIns.DTO
{
    /// <summary>A column of a server object (AddInManager.ObjectColumns).</summary>
    public class ObjectColumn
    {
        public int ID { get; set; }
        public string ColumnName { get; set; }
        public string Description { get; set; }
        public string Type { get; set; }
    }

    /// <summary>One named value of a SearchObject call (names from Constants.Parameters or a column name).</summary>
    public class SearchParameter
    {
        public string Name { get; set; }
        public object Value { get; set; }
        public SearchParameter() { }
        public SearchParameter(string name, object value) { Name = name; Value = value; }
    }

}

namespace Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations
{
    /// <summary>An outcome to show the user (WindowManager.ShowMessage).</summary>
    public class ServerResult
    {
        public Result Result { get; set; }
        public string Title { get; set; }
        public IEnumerable<string> Messages { get; set; } = new List<string>();
    }
}

// AddinManager.cs and ExcelReportingDictionary.cs name these namespaces in using lines and use nothing from them.
namespace AddIns.Caching { internal static class NamespaceMarker { } }
namespace AddIns.Localization { internal static class NamespaceMarker { } }
