''' <summary>
''' Event data carrying one workbook object, held in a private field and supplied when the arguments
''' are constructed.
''' </summary>
<CLSCompliant(False)>
Public Class USIWorkbookEventArgs


    Private _GARSAZAWorkbook As GARSAZAWorkbook2
    Public Property USIWorkbook As USIWorkbook2
        Get
            Return Me._GARSAZAWorkbook
        End Get
        Set(value As GARSAZAWorkbook2)
            Me._GARSAZAWorkbook = value
        End Set
    End Property

    Public Sub New(aobjGARSAZAWorkbook As GARSAZAWorkbook2)


        ' Assigns through the property setter rather than the field directly, so construction
        ' follows the same path as later assignments.
        Me.USIWorkbook = aobjGARSAZAWorkbook

    End Sub

End Class
