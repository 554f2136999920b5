Partial Public Class frmDatabaseExplorer
    Inherits System.Windows.Forms.Form

    Private WithEvents listView1 As System.Windows.Forms.ListView
    Private WithEvents treeView1 As System.Windows.Forms.TreeView
    Private WithEvents contextMenu1 As System.Windows.Forms.ContextMenu

    Private components As System.ComponentModel.Container

    Public Overloads Sub Dispose()
        MyBase.Dispose()
        components.Dispose()
    End Sub 'Dispose

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.listView1 = New System.Windows.Forms.ListView()
        Me.contextMenu1 = New System.Windows.Forms.ContextMenu()
        Me.treeView1 = New System.Windows.Forms.TreeView()
        '
        'listView1
        '
        Me.listView1.Location = New System.Drawing.Point(216, 8)
        Me.listView1.Size = New System.Drawing.Size(352, 280)
        Me.listView1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.listView1.TabIndex = 1
        Me.listView1.Anchor = (((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)
        '
        'treeView1
        '
        Me.treeView1.Location = New System.Drawing.Point(0, 8)
        Me.treeView1.Size = New System.Drawing.Size(216, 280)
        Me.treeView1.TabIndex = 0
        Me.treeView1.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left)
        '
        'frmDatabaseExplorer
        '
        Me.Text = "DatabaseExplorer"
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(568, 293)
        Me.Controls.Add(Me.listView1)
        Me.Controls.Add(Me.treeView1)
        AddHandler treeView1.MouseDown, AddressOf treeView1_MouseDown
    End Sub

End Class
