'---- The start and the Window menu.
Public Class MainWindowTests
    <Fact>
    Public Sub StartShowsFileToolsAndWindow()
        Using myWindow As New MainWindow()
            myWindow.Show()
            Assert.True(myWindow.IsMdiContainer)
            ' Menu texts are compared with ampersands removed, since those mark the access keys.
            Assert.Equal({"File", "Tools", "Window"}, myWindow.Menu.MenuItems.Cast(Of MenuItem).Select(Function(m) m.Text.Replace("&", "")))
            Assert.Equal({"Access Login", "SQL Login", "Exit"}, MenuItem(myWindow.Menu, "File").MenuItems.Cast(Of MenuItem).Select(Function(m) m.Text.Replace("&", "")))
            ' Tools stays off until a login, while both login items start enabled.
            Assert.False(MenuItem(myWindow.Menu, "Tools").Enabled)
            Assert.True(MenuItem(myWindow.Menu, "File", "SQL Login").Enabled)
            Assert.True(MenuItem(myWindow.Menu, "File", "Access Login").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub WindowMenuArrangesTheChildWindows()
        Using myWindow As New MainWindow()
            myWindow.Show()
            ' Two plain forms serve as MDI children, so the layout checks need no login.
            Dim myChildren() As Form = {New Form(), New Form()}
            For Each myChild As Form In myChildren
                myChild.MdiParent = myWindow
                myChild.Show()
            Next
            MenuItem(myWindow.Menu, "Window", "Tile Vertical").PerformClick()
            ' Tile Vertical sets the children side by side, sharing a top edge; Tile Horizontal
            ' stacks them, sharing a left edge.
            Assert.Equal(myChildren(0).Top, myChildren(1).Top)
            Assert.NotEqual(myChildren(0).Left, myChildren(1).Left)
            MenuItem(myWindow.Menu, "Window", "Tile Horizontal").PerformClick()
            Assert.Equal(myChildren(0).Left, myChildren(1).Left)
            Assert.NotEqual(myChildren(0).Top, myChildren(1).Top)
            ' Cascade offsets each child both ways but keeps their sizes equal.
            MenuItem(myWindow.Menu, "Window", "Cascade").PerformClick()
            Assert.NotEqual(myChildren(0).Left, myChildren(1).Left)
            Assert.NotEqual(myChildren(0).Top, myChildren(1).Top)
            Assert.Equal(myChildren(0).Size, myChildren(1).Size)
        End Using
    End Sub
End Class
