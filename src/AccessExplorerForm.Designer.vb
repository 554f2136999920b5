Partial Public Class AccessExplorerForm
    Inherits System.Windows.Forms.Form

    Private WithEvents listView1 As System.Windows.Forms.ListView
    Private WithEvents treeView1 As System.Windows.Forms.TreeView
    Private WithEvents contextMenu1 As System.Windows.Forms.ContextMenu

    Private components As System.ComponentModel.Container

    Public Overloads Sub Dispose()
        MyBase.Dispose()
        components.Dispose()
    End Sub

    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
        Me.contextMenu1 = New System.Windows.Forms.ContextMenu()
        Me.treeView1 = New System.Windows.Forms.TreeView()
        Me.listView1 = New System.Windows.Forms.ListView()
        '
        'treeView1
        '
        Me.treeView1.Location = New System.Drawing.Point(0, 8)
        Me.treeView1.Size = New System.Drawing.Size(216, 268)
        Me.treeView1.TabIndex = 0
        treeView1.Anchor = AnchorStyles.Left
        Me.treeView1.Visible = True
        '
        'listView1
        '
        Me.listView1.Location = New Point(216, 8)
        Me.listView1.Size = New Size(344, 268)
        Me.listView1.ForeColor = SystemColors.WindowText
        Me.listView1.TabIndex = 1
        Me.listView1.Anchor = AnchorStyles.Right
        Me.listView1.Visible = True
        '
        'AccessExplorer
        '
        Me.Text = "AccessExplorer"
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(560, 277)
        Me.Controls.Add(listView1)
        Me.Controls.Add(treeView1)
        AddHandler treeView1.MouseDown, AddressOf treeView1_MouseDown

    End Sub
End Class
