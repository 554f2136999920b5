Partial Public Class QueryForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Public Overloads Sub Dispose()
        MyBase.Dispose()
        components.Dispose()
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.Container

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private WithEvents TabControl1 As System.Windows.Forms.TabControl
    Private WithEvents TabPage1 As System.Windows.Forms.TabPage
    Private WithEvents label1 As System.Windows.Forms.Label
    Private WithEvents richTextBox1 As System.Windows.Forms.RichTextBox
    Private WithEvents ListView1 As System.Windows.Forms.ListView
    Private WithEvents button1 As System.Windows.Forms.Button
    Private WithEvents cmbDatabase As System.Windows.Forms.ComboBox
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.cmbDatabase = New System.Windows.Forms.ComboBox
        Me.button1 = New System.Windows.Forms.Button
        Me.richTextBox1 = New System.Windows.Forms.RichTextBox
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.label1 = New System.Windows.Forms.Label
        '
        'TabPage1
        '
        Me.TabPage1.Text = "Result1"
        Me.TabPage1.Size = New System.Drawing.Size(312, 158)
        Me.TabPage1.TabIndex = 0
        '
        'cmbDatabase
        '
        Me.cmbDatabase.Location = New System.Drawing.Point(72, 0)
        Me.cmbDatabase.Size = New System.Drawing.Size(121, 21)
        Me.cmbDatabase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDatabase.TabIndex = 1
        '
        'button1
        '
        Me.button1.Location = New System.Drawing.Point(236, 0)
        Me.button1.Size = New System.Drawing.Size(72, 24)
        Me.button1.TabIndex = 2
        Me.button1.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.button1.Text = "Execute!"
        '
        'richTextBox1
        '
        Me.richTextBox1.Size = New System.Drawing.Size(328, 112)
        Me.richTextBox1.TabIndex = 0
        Me.richTextBox1.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.richTextBox1.Location = New System.Drawing.Point(0, 24)
        '
        'TabControl1
        '
        Me.TabControl1.Location = New System.Drawing.Point(0, 144)
        Me.TabControl1.Size = New System.Drawing.Size(320, 184)
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabControl1.TabIndex = 5
        Me.TabControl1.Anchor = System.Windows.Forms.AnchorStyles.Right Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom
        '
        'ListView1
        '
        Me.ListView1.Size = New System.Drawing.Size(320, 152)
        Me.ListView1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ListView1.TabIndex = 0
        Me.ListView1.Anchor = System.Windows.Forms.AnchorStyles.Right Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(16, 8)
        Me.label1.Text = "Database"
        Me.label1.Size = New System.Drawing.Size(56, 16)
        Me.label1.TabIndex = 4
        '
        'QueryForm
        '
        Me.Text = "QueryAnalyzer"
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(320, 333)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.button1)
        Me.Controls.Add(Me.cmbDatabase)
        Me.Controls.Add(Me.richTextBox1)
        Me.TabPage1.Controls.Add(Me.ListView1)
        '
        'Form event handlers
        '
        AddHandler Me.button1.Click, AddressOf Me.button1_Click

    End Sub

End Class
