Partial Class ThisAddIn

    '''<summary>
    '''Required method for Designer support - do not modify
    '''the contents of this method with the code editor.
    '''</summary>
    Private Sub InternalStartup()
        AddHandler Me.Startup, New System.EventHandler(AddressOf Me.ThisAddIn_Startup)
        AddHandler Me.Shutdown, New System.EventHandler(AddressOf Me.ThisAddIn_Shutdown)
    End Sub

End Class
