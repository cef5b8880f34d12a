' Context menu that keeps its item collection in a USIMenuItems field and records the control it
' popped up over.
Imports System.Windows.Forms

Public Class ExcelReportingPopup

    Public USIMenuItems As USIMenuItems
    Dim mobjOwner As Object

    Public Sub New()
        InitializeComponent()
    End Sub

	Public Overloads Property MenuItems() As Menu.MenuItemCollection
		Get
			Return Me.USIMenuItems
		End Get
		Set(ByVal value As Menu.MenuItemCollection)
			' DirectCast throws unless the value is a USIMenuItems.
			Me.USIMenuItems = DirectCast(value, USIMenuItems)
		End Set
	End Property

    Private Sub ExcelReportingPopup_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Popup
        mobjOwner = Me.SourceControl
    End Sub

  
End Class
