''' <summary>
''' The program's keys: the shortcut keys of the main menu's shown items (read from the menu itself),
''' then the keys the market watch grid and the order entry window handle.
''' </summary>
Public Class frmShortcuts

    Private Sub frmShortcuts_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        For Each Item As ToolStripItem In Start.MenuStrip1.Items
            AddMenuKeys(Item, "")
        Next
        For Each KeyAction As String() In New String()() { _
            New String() {"F1 / +", "Market Watch: Buy Order for the Contract"}, _
            New String() {"F2 / -", "Market Watch: Sell Order for the Contract"}, _
            New String() {"F5", "Market Watch: Market Depth (Best 5)"}, _
            New String() {"Ctrl+F", "Market Watch / Reports: Find"}, _
            New String() {"Enter", "Order Entry: Submit (as the Order Submit Key sets)"}, _
            New String() {"Alt+L", "Order Entry: Submit"}, _
            New String() {"Esc", "Order Entry / Reports: Close"}}
            lvKeys.Items.Add(New ListViewItem(KeyAction))
        Next
    End Sub

    ''' <summary>Adds a line for each shown item with shortcut keys, named by its menu path.</summary>
    Private Sub AddMenuKeys(ByVal Item As ToolStripItem, ByVal MenuPath As String)
        If Not Item.Available OrElse Not TypeOf Item Is ToolStripMenuItem Then Exit Sub
        Dim MenuItem As ToolStripMenuItem = CType(Item, ToolStripMenuItem)
        MenuPath &= IIf(MenuPath = "", "", " > ") & MenuItem.Text.Replace("&", "")
        If MenuItem.ShortcutKeys <> Keys.None Then
            lvKeys.Items.Add(New ListViewItem(New String() {New KeysConverter().ConvertToString(MenuItem.ShortcutKeys), MenuPath}))
        End If
        For Each SubItem As ToolStripItem In MenuItem.DropDownItems
            AddMenuKeys(SubItem, MenuPath)
        Next
    End Sub

End Class
