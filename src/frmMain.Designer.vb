Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.ToolStrip = New System.Windows.Forms.ToolStrip()
        Me.btnLoad = New System.Windows.Forms.ToolStripButton()
        Me.txtFilter = New System.Windows.Forms.ToolStripTextBox()
        Me.btnSave = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnAdd = New System.Windows.Forms.ToolStripButton()
        Me.btnModify = New System.Windows.Forms.ToolStripButton()
        Me.btnDelete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnUp = New System.Windows.Forms.ToolStripButton()
        Me.btnDown = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnOptions = New System.Windows.Forms.ToolStripDropDownButton()
        Me.menuResetTables = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuImportTable = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuExportTable = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnInfo = New System.Windows.Forms.ToolStripButton()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TabControl = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.lvWord1 = New System.Windows.Forms.ListView()
        Me.lvWord1Col1 = New System.Windows.Forms.ColumnHeader()
        Me.lvWord1Col2 = New System.Windows.Forms.ColumnHeader()
        Me.lvWord1Col3 = New System.Windows.Forms.ColumnHeader()
        Me.lvWord1Col4 = New System.Windows.Forms.ColumnHeader()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.lvWord2 = New System.Windows.Forms.ListView()
        Me.lvWord2Col1 = New System.Windows.Forms.ColumnHeader()
        Me.lvWord2Col2 = New System.Windows.Forms.ColumnHeader()
        Me.lvWord2Col3 = New System.Windows.Forms.ColumnHeader()
        Me.lvWord2Col4 = New System.Windows.Forms.ColumnHeader()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.lvWord3 = New System.Windows.Forms.ListView()
        Me.lvWord3Col1 = New System.Windows.Forms.ColumnHeader()
        Me.lvWord3Col2 = New System.Windows.Forms.ColumnHeader()
        Me.lvWord3Col3 = New System.Windows.Forms.ColumnHeader()
        Me.lvWord3Col4 = New System.Windows.Forms.ColumnHeader()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.lvWord4 = New System.Windows.Forms.ListView()
        Me.lvWord4Col1 = New System.Windows.Forms.ColumnHeader()
        Me.lvWord4Col2 = New System.Windows.Forms.ColumnHeader()
        Me.lvWord4Col3 = New System.Windows.Forms.ColumnHeader()
        Me.lvWord4Col4 = New System.Windows.Forms.ColumnHeader()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.lvWord5 = New System.Windows.Forms.ListView()
        Me.lvWord5Col1 = New System.Windows.Forms.ColumnHeader()
        Me.lvWord5Col2 = New System.Windows.Forms.ColumnHeader()
        Me.lvWord5Col3 = New System.Windows.Forms.ColumnHeader()
        Me.lvWord5Col4 = New System.Windows.Forms.ColumnHeader()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.lvWord6 = New System.Windows.Forms.ListView()
        Me.lvWord6Col1 = New System.Windows.Forms.ColumnHeader()
        Me.lvWord6Col2 = New System.Windows.Forms.ColumnHeader()
        Me.lvWord6Col3 = New System.Windows.Forms.ColumnHeader()
        Me.lvWord6Col4 = New System.Windows.Forms.ColumnHeader()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.lvPP1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.lvPP2 = New System.Windows.Forms.ListView()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader()
        Me.TabPage9 = New System.Windows.Forms.TabPage()
        Me.lvPP3 = New System.Windows.Forms.ListView()
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader()
        Me.TabPage10 = New System.Windows.Forms.TabPage()
        Me.lvPP4 = New System.Windows.Forms.ListView()
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader8 = New System.Windows.Forms.ColumnHeader()
        Me.TabPage11 = New System.Windows.Forms.TabPage()
        Me.lvPP5 = New System.Windows.Forms.ListView()
        Me.ColumnHeader9 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader10 = New System.Windows.Forms.ColumnHeader()
        Me.TabPage12 = New System.Windows.Forms.TabPage()
        Me.lvPP6 = New System.Windows.Forms.ListView()
        Me.ColumnHeader11 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader12 = New System.Windows.Forms.ColumnHeader()
        Me.Timer = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.lvPPCol1 = New System.Windows.Forms.ColumnHeader()
        Me.lvPPCol2 = New System.Windows.Forms.ColumnHeader()
        Me.ToolStrip.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.TabControl.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.TabPage9.SuspendLayout()
        Me.TabPage10.SuspendLayout()
        Me.TabPage11.SuspendLayout()
        Me.TabPage12.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip
        '
        Me.ToolStrip.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnLoad, Me.txtFilter, Me.btnSave, Me.ToolStripSeparator1, Me.btnAdd, Me.btnModify, Me.btnDelete, Me.ToolStripSeparator2, Me.btnUp, Me.btnDown, Me.ToolStripSeparator3, Me.btnOptions, Me.btnInfo})
        Me.ToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Padding = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.ToolStrip.Size = New System.Drawing.Size(937, 39)
        Me.ToolStrip.TabIndex = 0
        Me.ToolStrip.Text = "ToolStrip"
        '
        'btnLoad
        '
        Me.btnLoad.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnLoad.Image = CType(resources.GetObject("btnLoad.Image"), System.Drawing.Image)
        Me.btnLoad.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnLoad.Name = "btnLoad"
        Me.btnLoad.Size = New System.Drawing.Size(36, 36)
        Me.btnLoad.Text = "重新載入 (F5)"
        '
        'txtFilter
        '
        Me.txtFilter.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.txtFilter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFilter.Font = New System.Drawing.Font("新細明體", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.txtFilter.Margin = New System.Windows.Forms.Padding(1, 0, 15, 0)
        Me.txtFilter.Name = "txtFilter"
        Me.txtFilter.Size = New System.Drawing.Size(365, 39)
        Me.txtFilter.ToolTipText = "篩選條件 (Ctrl + F)"
        '
        'btnSave
        '
        Me.btnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSave.Enabled = False
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(36, 36)
        Me.btnSave.Text = "儲存資料庫 (Ctrl + S)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 39)
        '
        'btnAdd
        '
        Me.btnAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAdd.Image = CType(resources.GetObject("btnAdd.Image"), System.Drawing.Image)
        Me.btnAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(36, 36)
        Me.btnAdd.Text = "新增 (Space)"
        '
        'btnModify
        '
        Me.btnModify.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnModify.Image = CType(resources.GetObject("btnModify.Image"), System.Drawing.Image)
        Me.btnModify.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnModify.Name = "btnModify"
        Me.btnModify.Size = New System.Drawing.Size(36, 36)
        Me.btnModify.Text = "編輯 (Enter)"
        '
        'btnDelete
        '
        Me.btnDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDelete.Image = CType(resources.GetObject("btnDelete.Image"), System.Drawing.Image)
        Me.btnDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(36, 36)
        Me.btnDelete.Text = "刪除 (Delete)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 39)
        '
        'btnUp
        '
        Me.btnUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUp.Image = CType(resources.GetObject("btnUp.Image"), System.Drawing.Image)
        Me.btnUp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(36, 36)
        Me.btnUp.Text = "上移 (Shift + ↑)"
        '
        'btnDown
        '
        Me.btnDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDown.Image = CType(resources.GetObject("btnDown.Image"), System.Drawing.Image)
        Me.btnDown.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(36, 36)
        Me.btnDown.Text = "下移 (Shift + ↓)"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 39)
        '
        'btnOptions
        '
        Me.btnOptions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuResetTables, Me.ToolStripMenuItem1, Me.menuImportTable, Me.menuExportTable})
        Me.btnOptions.Image = CType(resources.GetObject("btnOptions.Image"), System.Drawing.Image)
        Me.btnOptions.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOptions.Name = "btnOptions"
        Me.btnOptions.Size = New System.Drawing.Size(45, 36)
        Me.btnOptions.Text = "選項 (Ctrl + O)"
        '
        'menuResetTables
        '
        Me.menuResetTables.Name = "menuResetTables"
        Me.menuResetTables.Size = New System.Drawing.Size(167, 22)
        Me.menuResetTables.Text = "重設所有表格(&A)..."
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(164, 6)
        '
        'menuImportTable
        '
        Me.menuImportTable.Name = "menuImportTable"
        Me.menuImportTable.Size = New System.Drawing.Size(167, 22)
        Me.menuImportTable.Text = "匯入表格(&I)..."
        '
        'menuExportTable
        '
        Me.menuExportTable.Name = "menuExportTable"
        Me.menuExportTable.Size = New System.Drawing.Size(167, 22)
        Me.menuExportTable.Text = "匯出表格(&E)..."
        '
        'btnInfo
        '
        Me.btnInfo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnInfo.Image = CType(resources.GetObject("btnInfo.Image"), System.Drawing.Image)
        Me.btnInfo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnInfo.Name = "btnInfo"
        Me.btnInfo.Size = New System.Drawing.Size(36, 36)
        Me.btnInfo.Text = "關於"
        '
        'StatusStrip
        '
        Me.StatusStrip.Font = New System.Drawing.Font("新細明體", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 561)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Padding = New System.Windows.Forms.Padding(2, 0, 26, 0)
        Me.StatusStrip.Size = New System.Drawing.Size(937, 22)
        Me.StatusStrip.TabIndex = 1
        Me.StatusStrip.Text = "StatusStrip"
        '
        'ToolStripStatusLabel
        '
        Me.ToolStripStatusLabel.Name = "ToolStripStatusLabel"
        Me.ToolStripStatusLabel.Size = New System.Drawing.Size(0, 17)
        '
        'TabControl
        '
        Me.TabControl.Controls.Add(Me.TabPage1)
        Me.TabControl.Controls.Add(Me.TabPage2)
        Me.TabControl.Controls.Add(Me.TabPage3)
        Me.TabControl.Controls.Add(Me.TabPage4)
        Me.TabControl.Controls.Add(Me.TabPage5)
        Me.TabControl.Controls.Add(Me.TabPage6)
        Me.TabControl.Controls.Add(Me.TabPage7)
        Me.TabControl.Controls.Add(Me.TabPage8)
        Me.TabControl.Controls.Add(Me.TabPage9)
        Me.TabControl.Controls.Add(Me.TabPage10)
        Me.TabControl.Controls.Add(Me.TabPage11)
        Me.TabControl.Controls.Add(Me.TabPage12)
        Me.TabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl.Location = New System.Drawing.Point(0, 39)
        Me.TabControl.Margin = New System.Windows.Forms.Padding(5)
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.Size = New System.Drawing.Size(937, 522)
        Me.TabControl.TabIndex = 2
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.lvWord1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 30)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(5)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(5)
        Me.TabPage1.Size = New System.Drawing.Size(929, 488)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "四縣腔"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'lvWord1
        '
        Me.lvWord1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lvWord1Col1, Me.lvWord1Col2, Me.lvWord1Col3, Me.lvWord1Col4})
        Me.lvWord1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvWord1.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvWord1.FullRowSelect = True
        Me.lvWord1.GridLines = True
        Me.lvWord1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvWord1.HideSelection = False
        Me.lvWord1.Location = New System.Drawing.Point(5, 5)
        Me.lvWord1.Margin = New System.Windows.Forms.Padding(5)
        Me.lvWord1.MultiSelect = False
        Me.lvWord1.Name = "lvWord1"
        Me.lvWord1.Size = New System.Drawing.Size(919, 478)
        Me.lvWord1.TabIndex = 0
        Me.lvWord1.UseCompatibleStateImageBehavior = False
        Me.lvWord1.View = System.Windows.Forms.View.Details
        '
        'lvWord1Col1
        '
        Me.lvWord1Col1.Text = "調值"
        Me.lvWord1Col1.Width = 100
        '
        'lvWord1Col2
        '
        Me.lvWord1Col2.Text = "調型"
        Me.lvWord1Col2.Width = 100
        '
        'lvWord1Col3
        '
        Me.lvWord1Col3.Text = "漢字 / 詞組"
        Me.lvWord1Col3.Width = 150
        '
        'lvWord1Col4
        '
        Me.lvWord1Col4.Text = "說明文字"
        Me.lvWord1Col4.Width = 250
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.lvWord2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 30)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(5)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(5)
        Me.TabPage2.Size = New System.Drawing.Size(929, 488)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "海陸腔"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'lvWord2
        '
        Me.lvWord2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lvWord2Col1, Me.lvWord2Col2, Me.lvWord2Col3, Me.lvWord2Col4})
        Me.lvWord2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvWord2.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvWord2.FullRowSelect = True
        Me.lvWord2.GridLines = True
        Me.lvWord2.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvWord2.HideSelection = False
        Me.lvWord2.Location = New System.Drawing.Point(5, 5)
        Me.lvWord2.Margin = New System.Windows.Forms.Padding(5)
        Me.lvWord2.MultiSelect = False
        Me.lvWord2.Name = "lvWord2"
        Me.lvWord2.Size = New System.Drawing.Size(919, 478)
        Me.lvWord2.TabIndex = 0
        Me.lvWord2.UseCompatibleStateImageBehavior = False
        Me.lvWord2.View = System.Windows.Forms.View.Details
        '
        'lvWord2Col1
        '
        Me.lvWord2Col1.Text = "調值"
        Me.lvWord2Col1.Width = 100
        '
        'lvWord2Col2
        '
        Me.lvWord2Col2.Text = "調型"
        Me.lvWord2Col2.Width = 100
        '
        'lvWord2Col3
        '
        Me.lvWord2Col3.Text = "漢字 / 詞組"
        Me.lvWord2Col3.Width = 150
        '
        'lvWord2Col4
        '
        Me.lvWord2Col4.Text = "說明文字"
        Me.lvWord2Col4.Width = 250
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.lvWord3)
        Me.TabPage3.Location = New System.Drawing.Point(4, 30)
        Me.TabPage3.Margin = New System.Windows.Forms.Padding(5)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(5)
        Me.TabPage3.Size = New System.Drawing.Size(929, 488)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "大埔腔"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'lvWord3
        '
        Me.lvWord3.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lvWord3Col1, Me.lvWord3Col2, Me.lvWord3Col3, Me.lvWord3Col4})
        Me.lvWord3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvWord3.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvWord3.FullRowSelect = True
        Me.lvWord3.GridLines = True
        Me.lvWord3.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvWord3.HideSelection = False
        Me.lvWord3.Location = New System.Drawing.Point(5, 5)
        Me.lvWord3.Margin = New System.Windows.Forms.Padding(5)
        Me.lvWord3.MultiSelect = False
        Me.lvWord3.Name = "lvWord3"
        Me.lvWord3.Size = New System.Drawing.Size(919, 478)
        Me.lvWord3.TabIndex = 1
        Me.lvWord3.UseCompatibleStateImageBehavior = False
        Me.lvWord3.View = System.Windows.Forms.View.Details
        '
        'lvWord3Col1
        '
        Me.lvWord3Col1.Text = "調值"
        Me.lvWord3Col1.Width = 100
        '
        'lvWord3Col2
        '
        Me.lvWord3Col2.Text = "調型"
        Me.lvWord3Col2.Width = 100
        '
        'lvWord3Col3
        '
        Me.lvWord3Col3.Text = "漢字 / 詞組"
        Me.lvWord3Col3.Width = 150
        '
        'lvWord3Col4
        '
        Me.lvWord3Col4.Text = "說明文字"
        Me.lvWord3Col4.Width = 250
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.lvWord4)
        Me.TabPage4.Location = New System.Drawing.Point(4, 30)
        Me.TabPage4.Margin = New System.Windows.Forms.Padding(5)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(5)
        Me.TabPage4.Size = New System.Drawing.Size(929, 488)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "饒平腔"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'lvWord4
        '
        Me.lvWord4.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lvWord4Col1, Me.lvWord4Col2, Me.lvWord4Col3, Me.lvWord4Col4})
        Me.lvWord4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvWord4.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvWord4.FullRowSelect = True
        Me.lvWord4.GridLines = True
        Me.lvWord4.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvWord4.HideSelection = False
        Me.lvWord4.Location = New System.Drawing.Point(5, 5)
        Me.lvWord4.Margin = New System.Windows.Forms.Padding(5)
        Me.lvWord4.MultiSelect = False
        Me.lvWord4.Name = "lvWord4"
        Me.lvWord4.Size = New System.Drawing.Size(919, 478)
        Me.lvWord4.TabIndex = 2
        Me.lvWord4.UseCompatibleStateImageBehavior = False
        Me.lvWord4.View = System.Windows.Forms.View.Details
        '
        'lvWord4Col1
        '
        Me.lvWord4Col1.Text = "調值"
        Me.lvWord4Col1.Width = 100
        '
        'lvWord4Col2
        '
        Me.lvWord4Col2.Text = "調型"
        Me.lvWord4Col2.Width = 100
        '
        'lvWord4Col3
        '
        Me.lvWord4Col3.Text = "漢字 / 詞組"
        Me.lvWord4Col3.Width = 150
        '
        'lvWord4Col4
        '
        Me.lvWord4Col4.Text = "說明文字"
        Me.lvWord4Col4.Width = 250
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.lvWord5)
        Me.TabPage5.Location = New System.Drawing.Point(4, 30)
        Me.TabPage5.Margin = New System.Windows.Forms.Padding(5)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(5)
        Me.TabPage5.Size = New System.Drawing.Size(929, 488)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "詔安腔"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'lvWord5
        '
        Me.lvWord5.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lvWord5Col1, Me.lvWord5Col2, Me.lvWord5Col3, Me.lvWord5Col4})
        Me.lvWord5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvWord5.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvWord5.FullRowSelect = True
        Me.lvWord5.GridLines = True
        Me.lvWord5.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvWord5.HideSelection = False
        Me.lvWord5.Location = New System.Drawing.Point(5, 5)
        Me.lvWord5.Margin = New System.Windows.Forms.Padding(5)
        Me.lvWord5.MultiSelect = False
        Me.lvWord5.Name = "lvWord5"
        Me.lvWord5.Size = New System.Drawing.Size(919, 478)
        Me.lvWord5.TabIndex = 2
        Me.lvWord5.UseCompatibleStateImageBehavior = False
        Me.lvWord5.View = System.Windows.Forms.View.Details
        '
        'lvWord5Col1
        '
        Me.lvWord5Col1.Text = "調值"
        Me.lvWord5Col1.Width = 100
        '
        'lvWord5Col2
        '
        Me.lvWord5Col2.Text = "調型"
        Me.lvWord5Col2.Width = 100
        '
        'lvWord5Col3
        '
        Me.lvWord5Col3.Text = "漢字 / 詞組"
        Me.lvWord5Col3.Width = 150
        '
        'lvWord5Col4
        '
        Me.lvWord5Col4.Text = "說明文字"
        Me.lvWord5Col4.Width = 250
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.lvWord6)
        Me.TabPage6.Location = New System.Drawing.Point(4, 30)
        Me.TabPage6.Margin = New System.Windows.Forms.Padding(5)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(5)
        Me.TabPage6.Size = New System.Drawing.Size(929, 488)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "南四縣腔"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'lvWord6
        '
        Me.lvWord6.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lvWord6Col1, Me.lvWord6Col2, Me.lvWord6Col3, Me.lvWord6Col4})
        Me.lvWord6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvWord6.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvWord6.FullRowSelect = True
        Me.lvWord6.GridLines = True
        Me.lvWord6.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvWord6.HideSelection = False
        Me.lvWord6.Location = New System.Drawing.Point(5, 5)
        Me.lvWord6.Margin = New System.Windows.Forms.Padding(5)
        Me.lvWord6.MultiSelect = False
        Me.lvWord6.Name = "lvWord6"
        Me.lvWord6.Size = New System.Drawing.Size(919, 478)
        Me.lvWord6.TabIndex = 2
        Me.lvWord6.UseCompatibleStateImageBehavior = False
        Me.lvWord6.View = System.Windows.Forms.View.Details
        '
        'lvWord6Col1
        '
        Me.lvWord6Col1.Text = "調值"
        Me.lvWord6Col1.Width = 100
        '
        'lvWord6Col2
        '
        Me.lvWord6Col2.Text = "調型"
        Me.lvWord6Col2.Width = 100
        '
        'lvWord6Col3
        '
        Me.lvWord6Col3.Text = "漢字 / 詞組"
        Me.lvWord6Col3.Width = 150
        '
        'lvWord6Col4
        '
        Me.lvWord6Col4.Text = "說明文字"
        Me.lvWord6Col4.Width = 250
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.lvPP1)
        Me.TabPage7.Location = New System.Drawing.Point(4, 30)
        Me.TabPage7.Margin = New System.Windows.Forms.Padding(5)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(929, 488)
        Me.TabPage7.TabIndex = 6
        Me.TabPage7.Text = "四縣腔關聯詞"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'lvPP1
        '
        Me.lvPP1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lvPP1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvPP1.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvPP1.FullRowSelect = True
        Me.lvPP1.GridLines = True
        Me.lvPP1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvPP1.HideSelection = False
        Me.lvPP1.Location = New System.Drawing.Point(0, 0)
        Me.lvPP1.Margin = New System.Windows.Forms.Padding(5)
        Me.lvPP1.MultiSelect = False
        Me.lvPP1.Name = "lvPP1"
        Me.lvPP1.Size = New System.Drawing.Size(929, 488)
        Me.lvPP1.TabIndex = 2
        Me.lvPP1.UseCompatibleStateImageBehavior = False
        Me.lvPP1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "漢字"
        Me.ColumnHeader1.Width = 100
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "相關字詞"
        Me.ColumnHeader2.Width = 500
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.lvPP2)
        Me.TabPage8.Location = New System.Drawing.Point(4, 30)
        Me.TabPage8.Margin = New System.Windows.Forms.Padding(5)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(929, 488)
        Me.TabPage8.TabIndex = 7
        Me.TabPage8.Text = "海陸腔關聯詞"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'lvPP2
        '
        Me.lvPP2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3, Me.ColumnHeader4})
        Me.lvPP2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvPP2.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvPP2.FullRowSelect = True
        Me.lvPP2.GridLines = True
        Me.lvPP2.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvPP2.HideSelection = False
        Me.lvPP2.Location = New System.Drawing.Point(0, 0)
        Me.lvPP2.Margin = New System.Windows.Forms.Padding(5)
        Me.lvPP2.MultiSelect = False
        Me.lvPP2.Name = "lvPP2"
        Me.lvPP2.Size = New System.Drawing.Size(929, 488)
        Me.lvPP2.TabIndex = 3
        Me.lvPP2.UseCompatibleStateImageBehavior = False
        Me.lvPP2.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "漢字"
        Me.ColumnHeader3.Width = 100
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "相關字詞"
        Me.ColumnHeader4.Width = 500
        '
        'TabPage9
        '
        Me.TabPage9.Controls.Add(Me.lvPP3)
        Me.TabPage9.Location = New System.Drawing.Point(4, 30)
        Me.TabPage9.Margin = New System.Windows.Forms.Padding(5)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Size = New System.Drawing.Size(929, 488)
        Me.TabPage9.TabIndex = 8
        Me.TabPage9.Text = "大埔腔關聯詞"
        Me.TabPage9.UseVisualStyleBackColor = True
        '
        'lvPP3
        '
        Me.lvPP3.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader6})
        Me.lvPP3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvPP3.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvPP3.FullRowSelect = True
        Me.lvPP3.GridLines = True
        Me.lvPP3.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvPP3.HideSelection = False
        Me.lvPP3.Location = New System.Drawing.Point(0, 0)
        Me.lvPP3.Margin = New System.Windows.Forms.Padding(5)
        Me.lvPP3.MultiSelect = False
        Me.lvPP3.Name = "lvPP3"
        Me.lvPP3.Size = New System.Drawing.Size(929, 488)
        Me.lvPP3.TabIndex = 3
        Me.lvPP3.UseCompatibleStateImageBehavior = False
        Me.lvPP3.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "漢字"
        Me.ColumnHeader5.Width = 100
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "相關字詞"
        Me.ColumnHeader6.Width = 500
        '
        'TabPage10
        '
        Me.TabPage10.Controls.Add(Me.lvPP4)
        Me.TabPage10.Location = New System.Drawing.Point(4, 30)
        Me.TabPage10.Margin = New System.Windows.Forms.Padding(5)
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.Size = New System.Drawing.Size(929, 488)
        Me.TabPage10.TabIndex = 9
        Me.TabPage10.Text = "饒平腔關聯詞"
        Me.TabPage10.UseVisualStyleBackColor = True
        '
        'lvPP4
        '
        Me.lvPP4.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader7, Me.ColumnHeader8})
        Me.lvPP4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvPP4.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvPP4.FullRowSelect = True
        Me.lvPP4.GridLines = True
        Me.lvPP4.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvPP4.HideSelection = False
        Me.lvPP4.Location = New System.Drawing.Point(0, 0)
        Me.lvPP4.Margin = New System.Windows.Forms.Padding(5)
        Me.lvPP4.MultiSelect = False
        Me.lvPP4.Name = "lvPP4"
        Me.lvPP4.Size = New System.Drawing.Size(929, 488)
        Me.lvPP4.TabIndex = 3
        Me.lvPP4.UseCompatibleStateImageBehavior = False
        Me.lvPP4.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "漢字"
        Me.ColumnHeader7.Width = 100
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "相關字詞"
        Me.ColumnHeader8.Width = 500
        '
        'TabPage11
        '
        Me.TabPage11.Controls.Add(Me.lvPP5)
        Me.TabPage11.Location = New System.Drawing.Point(4, 30)
        Me.TabPage11.Margin = New System.Windows.Forms.Padding(5)
        Me.TabPage11.Name = "TabPage11"
        Me.TabPage11.Size = New System.Drawing.Size(929, 488)
        Me.TabPage11.TabIndex = 10
        Me.TabPage11.Text = "詔安腔關聯詞"
        Me.TabPage11.UseVisualStyleBackColor = True
        '
        'lvPP5
        '
        Me.lvPP5.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader9, Me.ColumnHeader10})
        Me.lvPP5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvPP5.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvPP5.FullRowSelect = True
        Me.lvPP5.GridLines = True
        Me.lvPP5.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvPP5.HideSelection = False
        Me.lvPP5.Location = New System.Drawing.Point(0, 0)
        Me.lvPP5.Margin = New System.Windows.Forms.Padding(5)
        Me.lvPP5.MultiSelect = False
        Me.lvPP5.Name = "lvPP5"
        Me.lvPP5.Size = New System.Drawing.Size(929, 488)
        Me.lvPP5.TabIndex = 3
        Me.lvPP5.UseCompatibleStateImageBehavior = False
        Me.lvPP5.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "漢字"
        Me.ColumnHeader9.Width = 100
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "相關字詞"
        Me.ColumnHeader10.Width = 500
        '
        'TabPage12
        '
        Me.TabPage12.Controls.Add(Me.lvPP6)
        Me.TabPage12.Location = New System.Drawing.Point(4, 30)
        Me.TabPage12.Margin = New System.Windows.Forms.Padding(5)
        Me.TabPage12.Name = "TabPage12"
        Me.TabPage12.Size = New System.Drawing.Size(929, 488)
        Me.TabPage12.TabIndex = 11
        Me.TabPage12.Text = "南四縣腔關聯詞"
        Me.TabPage12.UseVisualStyleBackColor = True
        '
        'lvPP6
        '
        Me.lvPP6.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader11, Me.ColumnHeader12})
        Me.lvPP6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvPP6.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvPP6.FullRowSelect = True
        Me.lvPP6.GridLines = True
        Me.lvPP6.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvPP6.HideSelection = False
        Me.lvPP6.Location = New System.Drawing.Point(0, 0)
        Me.lvPP6.Margin = New System.Windows.Forms.Padding(5)
        Me.lvPP6.MultiSelect = False
        Me.lvPP6.Name = "lvPP6"
        Me.lvPP6.Size = New System.Drawing.Size(929, 488)
        Me.lvPP6.TabIndex = 3
        Me.lvPP6.UseCompatibleStateImageBehavior = False
        Me.lvPP6.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.Text = "漢字"
        Me.ColumnHeader11.Width = 100
        '
        'ColumnHeader12
        '
        Me.ColumnHeader12.Text = "相關字詞"
        Me.ColumnHeader12.Width = 500
        '
        'Timer
        '
        Me.Timer.Interval = 10
        '
        'Timer2
        '
        Me.Timer2.Interval = 300
        '
        'SaveFileDialog
        '
        Me.SaveFileDialog.DefaultExt = "zip"
        Me.SaveFileDialog.Filter = "CSV(逗號分隔)壓縮檔(*.zip)|*.zip"
        Me.SaveFileDialog.Title = "匯出表格"
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.DefaultExt = "zip"
        Me.OpenFileDialog.Filter = "CSV(逗號分隔)壓縮檔(*.zip)|*.zip"
        Me.OpenFileDialog.Title = "匯入表格"
        '
        'lvPPCol1
        '
        Me.lvPPCol1.Text = "漢字"
        Me.lvPPCol1.Width = 100
        '
        'lvPPCol2
        '
        Me.lvPPCol2.Text = "相關字詞"
        Me.lvPPCol2.Width = 500
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(11.0!, 21.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(937, 583)
        Me.Controls.Add(Me.TabControl)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.ToolStrip)
        Me.Font = New System.Drawing.Font("新細明體", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.MinimumSize = New System.Drawing.Size(945, 610)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "使用者資料庫編輯程式 - 教育部臺灣客語拼音輸入法"
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.TabControl.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage9.ResumeLayout(False)
        Me.TabPage10.ResumeLayout(False)
        Me.TabPage11.ResumeLayout(False)
        Me.TabPage12.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
