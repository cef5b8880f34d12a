''' <summary>
''' What every selection window does: OnSelection handles OK, SetSelection takes the chosen row.
''' </summary>
Public Interface IUSISelection
    Sub OnSelection()
    Sub SetSelection()
End Interface
