' Holds assembly-qualified type names used as design-time serializer and designer references for
' Office ribbon components. It also defines an enum naming which special rows apply.
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Office.Interop

Module DesignTimeConstants
    Public Const RibbonTypeSerializer As String = "Microsoft.VisualStudio.Tools.Office.Ribbon.Serialization.RibbonTypeCodeDomSerializer, Microsoft.VisualStudio.Tools.Office.Designer, Version=10.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"
    Public Const RibbonBaseTypeSerializer As String = "System.ComponentModel.Design.Serialization.TypeCodeDomSerializer, System.Design"
    Public Const RibbonDesigner As String = "Microsoft.VisualStudio.Tools.Office.Ribbon.Design.RibbonDesigner, Microsoft.VisualStudio.Tools.Office.Designer, Version=10.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"
End Module

''' <summary>
''' Not a flags enum: TopRow Or BottomRow gives 3, which is TopTwoRows, so the top-and-bottom case
''' uses its own value, 4.
''' </summary>
Public Enum SpecialRowTypeT
    None = 0
    TopRow = 1
    BottomRow = 2
    TopTwoRows = 3
    TopAndBottom = 4
End Enum
