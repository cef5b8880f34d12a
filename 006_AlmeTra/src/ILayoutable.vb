' Interface for layout-driven fields, exposing required and enabled flags plus several string
' defaults and a search setting.
Imports AddInManager
Imports Microsoft.Office.Interop
Public Interface ILayoutable
    Property Required() As Boolean
    Property Enabled() As Boolean
    Property DefaultValue() As String
    Property DoSearch() As String
    Property DefaultPrev() As String
    Property DefaultEnteredUser() As String
End Interface
