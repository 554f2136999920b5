<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

'---- Drives the program's windows as a user does: a timer answers each modal dialog once it is open.
Module Ui
    '---- Answers the next modal form that myAnswer takes (returns True for).
    Public Sub WhenShown(ByVal myAnswer As Func(Of Form, Boolean))
        Dim myTimer As New Timer()
        myTimer.Interval = 100
        AddHandler myTimer.Tick,
            Sub()
                '---- stopped while it answers, since an answer may open a dialog of its own
                myTimer.Stop()
                For Each myForm As Form In Application.OpenForms.Cast(Of Form).ToArray()
                    If myForm.Visible AndAlso myAnswer(myForm) Then Return
                Next
                myTimer.Start()
            End Sub
        myTimer.Start()
    End Sub

    '---- Types the values into a login dialog's boxes (user name, password, database, server) and presses the buttons.
    Public Sub AnswerLogin(Of T As Form)(ByVal myValues() As String, ByVal ParamArray myButtons() As String)
        WhenShown(Function(myForm)
                      If Not TypeOf myForm Is T Then Return False
                      For Each myBox As TextBox In Controls(Of TextBox)(myForm)
                          myBox.Text = myValues(myBox.TabIndex - 2)
                      Next
                      If myButtons.Length = 0 Then myButtons = {"OK"}
                      For Each myButton As String In myButtons
                          Controls(Of Button)(myForm).First(Function(b) b.Text = myButton).PerformClick()
                      Next
                      Return True
                  End Function)
    End Sub

    '---- Chooses the file in the next open-file dialog, as typed into its File name box.
    Public Sub AnswerFileDialog(ByVal myPath As String)
        WhenShown(Function(myForm)
                      Dim myOpen As Button = Controls(Of Button)(myForm).FirstOrDefault(Function(b) b.Text = "Open")
                      If myOpen Is Nothing Then Return False
                      Controls(Of ComboBox)(myForm).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = myPath
                      myOpen.PerformClick()
                      Return True
                  End Function)
    End Sub

    '---- Closes the next message box and hands back its text.
    Public Function AnswerMessage() As Func(Of String)
        Dim myText As String = Nothing
        WhenShown(Function(myForm)
                      If myForm.GetType().Name <> "MessageBoxForm" Then Return False
                      myText = CStr(myForm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(myForm))
                      myForm.Close()
                      Return True
                  End Function)
        Return Function() myText
    End Function

    Public Function Controls(Of T As Control)(ByVal myParent As Control) As List(Of T)
        Dim myList As New List(Of T)
        For Each myControl As Control In myParent.Controls
            If TypeOf myControl Is T Then myList.Add(CType(myControl, T))
            myList.AddRange(Controls(Of T)(myControl))
        Next
        Return myList
    End Function

    Public Function MenuItem(ByVal myMenu As Menu, ByVal ParamArray myPath() As String) As MenuItem
        Dim myItem As MenuItem = Nothing
        For Each myText As String In myPath
            myItem = myMenu.MenuItems.Cast(Of MenuItem).First(Function(m) m.Text.Replace("&", "") = myText)
            myMenu = myItem
        Next
        Return myItem
    End Function

    '---- Raises a control's own event, as the mouse or the keyboard would.
    Public Sub Raise(ByVal myControl As Control, ByVal myMethod As String, ByVal myArgs As EventArgs)
        GetType(Control).GetMethod(myMethod, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(myControl, New Object() {myArgs})
    End Sub

    '---- Right-clicks the node at the path under the tree's root, then clicks the item of its context menu.
    Public Sub RightClick(ByVal myTree As TreeView, ByVal myCategory As String, ByVal myName As String, ByVal myItem As String)
        Dim myNode As TreeNode = Nodes(myTree.Nodes(0), myCategory).First(Function(n) n.Text = myName)
        myNode.EnsureVisible()
        Raise(myTree, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, myNode.Bounds.X + 2, myNode.Bounds.Y + 2, 0))
        MenuItem(myTree.ContextMenu, myItem).PerformClick()
    End Sub

    Public Sub RightClickEmptySpace(ByVal myTree As TreeView)
        Raise(myTree, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 2, myTree.ClientSize.Height - 2, 0))
    End Sub

    Public Function Nodes(ByVal myRoot As TreeNode, ByVal myCategory As String) As List(Of TreeNode)
        Return myRoot.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = myCategory).Nodes.Cast(Of TreeNode).ToList()
    End Function

    Public Function Texts(ByVal myNodes As IEnumerable(Of TreeNode)) As String()
        Return myNodes.Select(Function(n) n.Text).OrderBy(Function(s) s).ToArray()
    End Function

    '---- The list's rows, each as its cells joined by "|", after its header row.
    Public Function Rows(ByVal myList As ListView) As List(Of String)
        Dim myRows As New List(Of String)
        myRows.Add(String.Join("|", myList.Columns.Cast(Of ColumnHeader).Select(Function(c) c.Text)))
        For Each myItem As ListViewItem In myList.Items
            myRows.Add(String.Join("|", myItem.SubItems.Cast(Of ListViewItem.ListViewSubItem).Take(myList.Columns.Count).Select(Function(s) s.Text)))
        Next
        Return myRows
    End Function
End Module
