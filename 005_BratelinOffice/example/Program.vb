''' <summary>
''' Example: a GARSAZAOfficeComboBox loaded with a list (type to filter, pick an entry) and a
''' USIDateMask (type digits, + and - move a day, T sets today). The label shows each selection
''' event and the date the mask reads.
''' </summary>
Public Class City
    Implements IComparable, IComparable(Of City)

    Public Property Code As String
    Public Property Name As String

    Public Function CompareTo(aobjOther As City) As Integer Implements IComparable(Of City).CompareTo
        Return String.Compare(Name, aobjOther.Name)
    End Function

    Public Function CompareTo(aobjOther As Object) As Integer Implements IComparable.CompareTo
        Return CompareTo(CType(aobjOther, City))
    End Function
End Class

Public Module Program

    Public Sub Main()
        Dim lfrmForm As New Form With {.Text = "005 controls", .Width = 360, .Height = 180}
        Dim lcboCity As New GARSAZAOfficeComboBox With {.Left = 10, .Top = 10, .Width = 320}
        Dim ldtmDate As New USIDateMask With {.Left = 10, .Top = 45, .Width = 120}
        Dim llblResult As New Label With {.Left = 10, .Top = 80, .Width = 320, .Height = 50}

        lfrmForm.Controls.AddRange(New Control() {lcboCity, ldtmDate, llblResult})
        AddHandler lcboCity.GARSAZASelectionChanged,
            Sub(sender, e) llblResult.Text = "Selected: " & If(e.SelectedItem Is Nothing, "(none)", CType(e.SelectedItem, City).Name)
        AddHandler ldtmDate.TextChanged,
            Sub(sender, e) llblResult.Text = "Date: " & If(ldtmDate.IsValidDate, ldtmDate.GetDate.ToLongDateString, "(not a date)")
        AddHandler lfrmForm.Load,
            Sub(sender, e) lcboCity.Load(New List(Of City) From {
                New City With {.Code = "AMS", .Name = "Amsterdam"}, New City With {.Code = "BER", .Name = "Berlin"},
                New City With {.Code = "BRN", .Name = "Bern"}, New City With {.Code = "LIS", .Name = "Lisbon"},
                New City With {.Code = "MAD", .Name = "Madrid"}}, "Name", "Code")
        Application.Run(lfrmForm)
    End Sub

End Module
