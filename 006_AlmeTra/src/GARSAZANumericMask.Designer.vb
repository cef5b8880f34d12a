Partial Class GARSAZANumericMask
#Region "Component Designer generated code"

    ''' <exclude />
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            RemoveHandler mobjDigits.DigitsChanged, mobjDelegate
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    
    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer
    
    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        '
        'GARSAZANumericMask
        '
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaxLength = 25
        Me.Size = New System.Drawing.Size(100, 21)
        Me.TextAlign = HorizontalAlignment.Right

    End Sub
#End Region
End Class
