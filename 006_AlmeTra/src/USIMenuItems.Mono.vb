' Under Mono a MenuItemCollection made for an owner keeps a list of its own (Menu.menu_items is another one), so a
' menu item's Index can't be set and the popup shows nothing; this makes the owner use this list. .NET has no such
' field: there both are one list already.
Partial Public Class USIMenuItems
    Public Overrides Function Add(ByVal item As MenuItem) As Integer
        Dim lobjMenuItemsField As Reflection.FieldInfo = GetType(Menu).GetField("menu_items", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If lobjMenuItemsField IsNot Nothing Then lobjMenuItemsField.SetValue(GetType(Menu.MenuItemCollection).GetField("owner", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Me), Me)
        Return MyBase.Add(item)
    End Function
End Class
