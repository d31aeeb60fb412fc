<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.AddPatternToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.ShowColumn = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.NameColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RegistrationDateColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AutoPlayColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DeleteColumn = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.AutoPlayTimer = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddPatternToolStripMenuItem, Me.OptionToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(624, 24)
        Me.MenuStrip1.TabIndex = 0
        '
        'AddPatternToolStripMenuItem
        '
        Me.AddPatternToolStripMenuItem.Name = "AddPatternToolStripMenuItem"
        Me.AddPatternToolStripMenuItem.Size = New System.Drawing.Size(100, 20)
        Me.AddPatternToolStripMenuItem.Text = "パターンの登録(&A)"
        '
        'OptionToolStripMenuItem
        '
        Me.OptionToolStripMenuItem.Name = "OptionToolStripMenuItem"
        Me.OptionToolStripMenuItem.Size = New System.Drawing.Size(80, 20)
        Me.OptionToolStripMenuItem.Text = "オプション(&O)"
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ShowColumn, Me.NameColumn, Me.RegistrationDateColumn, Me.AutoPlayColumn, Me.DeleteColumn})
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 24)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(624, 418)
        Me.DataGridView1.TabIndex = 1
        '
        'ShowColumn
        '
        Me.ShowColumn.HeaderText = "表示"
        Me.ShowColumn.Name = "Show"
        Me.ShowColumn.Text = "表示"
        Me.ShowColumn.UseColumnTextForButtonValue = True
        Me.ShowColumn.Width = 60
        '
        'NameColumn
        '
        Me.NameColumn.HeaderText = "パターン名"
        Me.NameColumn.Name = "Name"
        Me.NameColumn.ReadOnly = True
        Me.NameColumn.Width = 240
        '
        'RegistrationDateColumn
        '
        Me.RegistrationDateColumn.HeaderText = "登録日時"
        Me.RegistrationDateColumn.Name = "RegistrationDate"
        Me.RegistrationDateColumn.ReadOnly = True
        Me.RegistrationDateColumn.Width = 140
        '
        'AutoPlayColumn
        '
        Me.AutoPlayColumn.HeaderText = "自動表示"
        Me.AutoPlayColumn.Name = "AutoPlay"
        Me.AutoPlayColumn.ReadOnly = True
        Me.AutoPlayColumn.Width = 70
        '
        'DeleteColumn
        '
        Me.DeleteColumn.HeaderText = "削除"
        Me.DeleteColumn.Name = "Delete"
        Me.DeleteColumn.Text = "削除"
        Me.DeleteColumn.UseColumnTextForButtonValue = True
        Me.DeleteColumn.Width = 60
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = "パターンファイル (*.zip)|*.zip"
        Me.OpenFileDialog1.Multiselect = True
        Me.OpenFileDialog1.Title = "パターンの登録"
        '
        'AutoPlayTimer
        '
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(624, 442)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "e-haSaver"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents AddPatternToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents ShowColumn As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents NameColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents RegistrationDateColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents AutoPlayColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DeleteColumn As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents AutoPlayTimer As System.Windows.Forms.Timer
End Class
