<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AlarmierungMain
    Inherits ISH.PlugInLib.AbstractPlugInUC

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AlarmierungMain))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.panTop = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.splMain = New System.Windows.Forms.SplitContainer
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.tsbNew = New System.Windows.Forms.ToolStripButton
        Me.tsbDelete = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbSave = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbTempl = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbCalc = New System.Windows.Forms.ToolStripButton
        Me.tsbEditors = New System.Windows.Forms.ToolStripButton
        Me.trvContent = New ISH.ISH_TreeView
        Me.imgTree = New System.Windows.Forms.ImageList(Me.components)
        Me.splText = New System.Windows.Forms.SplitContainer
        Me.tabText = New System.Windows.Forms.TabControl
        Me.tpTextTempl = New System.Windows.Forms.TabPage
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmdPruefung = New System.Windows.Forms.Button
        Me.tbCHUser = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.tbCHDAT = New System.Windows.Forms.TextBox
        Me.txtDesc = New System.Windows.Forms.TextBox
        Me.txtTextTempl = New System.Windows.Forms.TextBox
        Me.tpText = New System.Windows.Forms.TabPage
        Me.txtText = New System.Windows.Forms.TextBox
        Me.dgZust = New ISH.ISH_DataGridView
        Me.colPNR = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colTelNr = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colHandy = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colMail = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Label1 = New System.Windows.Forms.Label
        CType(Me.splMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splMain.Panel1.SuspendLayout()
        Me.splMain.Panel2.SuspendLayout()
        Me.splMain.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.splText, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splText.Panel1.SuspendLayout()
        Me.splText.Panel2.SuspendLayout()
        Me.splText.SuspendLayout()
        Me.tabText.SuspendLayout()
        Me.tpTextTempl.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.tpText.SuspendLayout()
        CType(Me.dgZust, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panTop
        '
        Me.panTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.panTop.Location = New System.Drawing.Point(0, 0)
        Me.panTop.Name = "panTop"
        Me.panTop.Size = New System.Drawing.Size(1308, 60)
        Me.panTop.TabIndex = 2
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = ISH.ISH_Theming.Theming.CurrentTheme.AccentColor
        Me.Panel1.Location = New System.Drawing.Point(3, 66)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1301, 4)
        Me.Panel1.TabIndex = 133
        '
        'splMain
        '
        Me.splMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.splMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.splMain.Location = New System.Drawing.Point(8, 76)
        Me.splMain.Name = "splMain"
        '
        'splMain.Panel1
        '
        Me.splMain.Panel1.Controls.Add(Me.ToolStrip1)
        Me.splMain.Panel1.Controls.Add(Me.trvContent)
        '
        'splMain.Panel2
        '
        Me.splMain.Panel2.Controls.Add(Me.splText)
        Me.splMain.Size = New System.Drawing.Size(1290, 434)
        Me.splMain.SplitterDistance = 362
        Me.splMain.TabIndex = 136
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbNew, Me.tsbDelete, Me.ToolStripSeparator1, Me.tsbSave, Me.ToolStripSeparator2, Me.tsbTempl, Me.ToolStripSeparator3, Me.tsbCalc, Me.tsbEditors})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(362, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsbNew
        '
        Me.tsbNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbNew.Image = CType(resources.GetObject("tsbNew.Image"), System.Drawing.Image)
        Me.tsbNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbNew.Name = "tsbNew"
        Me.tsbNew.Size = New System.Drawing.Size(33, 22)
        Me.tsbNew.Text = "Neu"
        Me.tsbNew.Visible = False
        '
        'tsbDelete
        '
        Me.tsbDelete.Enabled = False
        Me.tsbDelete.Image = CType(resources.GetObject("tsbDelete.Image"), System.Drawing.Image)
        Me.tsbDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDelete.Name = "tsbDelete"
        Me.tsbDelete.Size = New System.Drawing.Size(71, 22)
        Me.tsbDelete.Text = "Löschen"
        Me.tsbDelete.Visible = False
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        Me.ToolStripSeparator1.Visible = False
        '
        'tsbSave
        '
        Me.tsbSave.Enabled = False
        Me.tsbSave.Image = CType(resources.GetObject("tsbSave.Image"), System.Drawing.Image)
        Me.tsbSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSave.Name = "tsbSave"
        Me.tsbSave.Size = New System.Drawing.Size(79, 22)
        Me.tsbSave.Text = "Speichern"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'tsbTempl
        '
        Me.tsbTempl.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbTempl.Enabled = False
        Me.tsbTempl.Image = CType(resources.GetObject("tsbTempl.Image"), System.Drawing.Image)
        Me.tsbTempl.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbTempl.Name = "tsbTempl"
        Me.tsbTempl.Size = New System.Drawing.Size(57, 22)
        Me.tsbTempl.Text = "Vorlagen"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'tsbCalc
        '
        Me.tsbCalc.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbCalc.Enabled = False
        Me.tsbCalc.Image = CType(resources.GetObject("tsbCalc.Image"), System.Drawing.Image)
        Me.tsbCalc.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCalc.Name = "tsbCalc"
        Me.tsbCalc.Size = New System.Drawing.Size(121, 22)
        Me.tsbCalc.Text = "Vorlagen umarbeiten"
        Me.tsbCalc.Visible = False
        '
        'tsbEditors
        '
        Me.tsbEditors.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbEditors.Image = CType(resources.GetObject("tsbEditors.Image"), System.Drawing.Image)
        Me.tsbEditors.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbEditors.Name = "tsbEditors"
        Me.tsbEditors.Size = New System.Drawing.Size(73, 22)
        Me.tsbEditors.Text = "Bearbeiter..."
        Me.tsbEditors.Visible = False
        '
        'trvContent
        '
        Me.trvContent.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.trvContent.BackColor = System.Drawing.Color.White
        Me.trvContent.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.trvContent.CheckBoxes = True
        Me.trvContent.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.trvContent.ForeColor = ISH.ISH_Theming.Theming.CurrentTheme.TextColor
        Me.trvContent.FullRowSelect = True
        Me.trvContent.HotTracking = True
        Me.trvContent.ImageIndex = 0
        Me.trvContent.ImageList = Me.imgTree
        Me.trvContent.Location = New System.Drawing.Point(0, 25)
        Me.trvContent.Name = "trvContent"
        Me.trvContent.SelectedImageIndex = 0
        Me.trvContent.ShowLines = False
        Me.trvContent.ShowNodeToolTips = True
        Me.trvContent.Size = New System.Drawing.Size(359, 405)
        Me.trvContent.TabIndex = 0
        '
        'imgTree
        '
        Me.imgTree.ImageStream = CType(resources.GetObject("imgTree.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgTree.TransparentColor = System.Drawing.Color.Transparent
        Me.imgTree.Images.SetKeyName(0, "Obj")
        Me.imgTree.Images.SetKeyName(1, "Lieg")
        Me.imgTree.Images.SetKeyName(2, "OG")
        Me.imgTree.Images.SetKeyName(3, "UG")
        '
        'splText
        '
        Me.splText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splText.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.splText.Location = New System.Drawing.Point(0, 0)
        Me.splText.Name = "splText"
        Me.splText.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splText.Panel1
        '
        Me.splText.Panel1.Controls.Add(Me.tabText)
        '
        'splText.Panel2
        '
        Me.splText.Panel2.Controls.Add(Me.dgZust)
        Me.splText.Panel2.Controls.Add(Me.Label1)
        Me.splText.Size = New System.Drawing.Size(924, 434)
        Me.splText.SplitterDistance = 290
        Me.splText.TabIndex = 1
        '
        'tabText
        '
        Me.tabText.Controls.Add(Me.tpTextTempl)
        Me.tabText.Controls.Add(Me.tpText)
        Me.tabText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabText.Location = New System.Drawing.Point(0, 0)
        Me.tabText.Name = "tabText"
        Me.tabText.SelectedIndex = 0
        Me.tabText.Size = New System.Drawing.Size(924, 290)
        Me.tabText.TabIndex = 0
        '
        'tpTextTempl
        '
        Me.tpTextTempl.Controls.Add(Me.TableLayoutPanel1)
        Me.tpTextTempl.Controls.Add(Me.txtDesc)
        Me.tpTextTempl.Controls.Add(Me.txtTextTempl)
        Me.tpTextTempl.Location = New System.Drawing.Point(4, 22)
        Me.tpTextTempl.Name = "tpTextTempl"
        Me.tpTextTempl.Padding = New System.Windows.Forms.Padding(3)
        Me.tpTextTempl.Size = New System.Drawing.Size(916, 264)
        Me.tpTextTempl.TabIndex = 1
        Me.tpTextTempl.Text = "Text Vorlage"
        Me.tpTextTempl.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 158.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdPruefung, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.tbCHUser, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.tbCHDAT, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(599, 6)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(314, 112)
        Me.TableLayoutPanel1.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 7)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(139, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Datum der letzten Änderung"
        '
        'cmdPruefung
        '
        Me.cmdPruefung.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPruefung.Location = New System.Drawing.Point(236, 63)
        Me.cmdPruefung.Name = "cmdPruefung"
        Me.cmdPruefung.Size = New System.Drawing.Size(75, 23)
        Me.cmdPruefung.TabIndex = 3
        Me.cmdPruefung.Text = "Geprüft"
        Me.cmdPruefung.UseVisualStyleBackColor = True
        '
        'tbCHUser
        '
        Me.tbCHUser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbCHUser.Location = New System.Drawing.Point(161, 33)
        Me.tbCHUser.Name = "tbCHUser"
        Me.tbCHUser.ReadOnly = True
        Me.tbCHUser.Size = New System.Drawing.Size(150, 20)
        Me.tbCHUser.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 37)
        Me.Label3.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(102, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "letzte Änderung von"
        '
        'tbCHDAT
        '
        Me.tbCHDAT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbCHDAT.Location = New System.Drawing.Point(161, 3)
        Me.tbCHDAT.Name = "tbCHDAT"
        Me.tbCHDAT.ReadOnly = True
        Me.tbCHDAT.Size = New System.Drawing.Size(150, 20)
        Me.tbCHDAT.TabIndex = 4
        '
        'txtDesc
        '
        Me.txtDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDesc.BackColor = ISH.ISH_Theming.Theming.CurrentTheme.InfoColor
        Me.txtDesc.Location = New System.Drawing.Point(3, 6)
        Me.txtDesc.Multiline = True
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.ReadOnly = True
        Me.txtDesc.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDesc.Size = New System.Drawing.Size(590, 112)
        Me.txtDesc.TabIndex = 2
        Me.txtDesc.Text = resources.GetString("txtDesc.Text")
        '
        'txtTextTempl
        '
        Me.txtTextTempl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTextTempl.Font = New System.Drawing.Font("Courier New", 12.0!)
        Me.txtTextTempl.Location = New System.Drawing.Point(3, 124)
        Me.txtTextTempl.Multiline = True
        Me.txtTextTempl.Name = "txtTextTempl"
        Me.txtTextTempl.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtTextTempl.Size = New System.Drawing.Size(910, 134)
        Me.txtTextTempl.TabIndex = 1
        '
        'tpText
        '
        Me.tpText.Controls.Add(Me.txtText)
        Me.tpText.Location = New System.Drawing.Point(4, 22)
        Me.tpText.Name = "tpText"
        Me.tpText.Padding = New System.Windows.Forms.Padding(3)
        Me.tpText.Size = New System.Drawing.Size(916, 264)
        Me.tpText.TabIndex = 0
        Me.tpText.Text = "Text"
        Me.tpText.UseVisualStyleBackColor = True
        '
        'txtText
        '
        Me.txtText.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtText.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtText.Location = New System.Drawing.Point(3, 6)
        Me.txtText.Multiline = True
        Me.txtText.Name = "txtText"
        Me.txtText.ReadOnly = True
        Me.txtText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtText.Size = New System.Drawing.Size(907, 252)
        Me.txtText.TabIndex = 0
        '
        'dgZust
        '
        Me.dgZust.AllowUserToAddRows = False
        Me.dgZust.AllowUserToDeleteRows = False
        Me.dgZust.AllowUserToResizeRows = False
        Me.dgZust.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgZust.BackgroundColor = System.Drawing.Color.White
        Me.dgZust.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgZust.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.dgZust.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.dgZust.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgZust.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colPNR, Me.colName, Me.colTelNr, Me.colHandy, Me.colMail})
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Arial", 9.0!)
        DataGridViewCellStyle1.ForeColor = ISH.ISH_Theming.Theming.CurrentTheme.TextColor
        DataGridViewCellStyle1.SelectionBackColor = ISH.ISH_Theming.Theming.CurrentTheme.AccentColor
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgZust.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgZust.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.dgZust.GridColor = System.Drawing.Color.White
        Me.dgZust.Location = New System.Drawing.Point(0, 16)
        Me.dgZust.Name = "dgZust"
        Me.dgZust.RowHeadersVisible = False
        Me.dgZust.Size = New System.Drawing.Size(920, 120)
        Me.dgZust.TabIndex = 1
        '
        'colPNR
        '
        Me.colPNR.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colPNR.DataPropertyName = "PNR"
        Me.colPNR.HeaderText = "PNR"
        Me.colPNR.Name = "colPNR"
        Me.colPNR.ReadOnly = True
        Me.colPNR.Width = 56
        '
        'colName
        '
        Me.colName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colName.DataPropertyName = "IDENT"
        Me.colName.HeaderText = "Name"
        Me.colName.Name = "colName"
        Me.colName.ReadOnly = True
        Me.colName.Width = 65
        '
        'colTelNr
        '
        Me.colTelNr.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colTelNr.DataPropertyName = "TELNR"
        Me.colTelNr.HeaderText = "TelNr."
        Me.colTelNr.Name = "colTelNr"
        Me.colTelNr.ReadOnly = True
        Me.colTelNr.Width = 63
        '
        'colHandy
        '
        Me.colHandy.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colHandy.DataPropertyName = "HANDY"
        Me.colHandy.HeaderText = "Handy"
        Me.colHandy.Name = "colHandy"
        Me.colHandy.ReadOnly = True
        Me.colHandy.Width = 67
        '
        'colMail
        '
        Me.colMail.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colMail.DataPropertyName = "EMAIL"
        Me.colMail.HeaderText = "E-Mail"
        Me.colMail.Name = "colMail"
        Me.colMail.ReadOnly = True
        Me.colMail.Width = 66
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(111, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Zuständige Personen:"
        '
        'AlarmierungMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.splMain)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.panTop)
        Me.MinimumSize = New System.Drawing.Size(802, 521)
        Me.Name = "AlarmierungMain"
        Me.Size = New System.Drawing.Size(1308, 521)
        Me.splMain.Panel1.ResumeLayout(False)
        Me.splMain.Panel1.PerformLayout()
        Me.splMain.Panel2.ResumeLayout(False)
        CType(Me.splMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splMain.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.splText.Panel1.ResumeLayout(False)
        Me.splText.Panel2.ResumeLayout(False)
        Me.splText.Panel2.PerformLayout()
        CType(Me.splText, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splText.ResumeLayout(False)
        Me.tabText.ResumeLayout(False)
        Me.tpTextTempl.ResumeLayout(False)
        Me.tpTextTempl.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.tpText.ResumeLayout(False)
        Me.tpText.PerformLayout()
        CType(Me.dgZust, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents colDelete As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents panTop As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents splMain As System.Windows.Forms.SplitContainer
    Friend WithEvents tabText As System.Windows.Forms.TabControl
    Friend WithEvents tpText As System.Windows.Forms.TabPage
    Friend WithEvents txtText As System.Windows.Forms.TextBox
    Friend WithEvents tpTextTempl As System.Windows.Forms.TabPage
    Friend WithEvents txtTextTempl As System.Windows.Forms.TextBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbTempl As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbCalc As System.Windows.Forms.ToolStripButton
    Friend WithEvents imgTree As System.Windows.Forms.ImageList
    Friend WithEvents txtDesc As System.Windows.Forms.TextBox
    Friend WithEvents tsbEditors As System.Windows.Forms.ToolStripButton
    Friend WithEvents splText As System.Windows.Forms.SplitContainer
    Friend WithEvents dgZust As ISH.ISH_DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents colPNR As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTelNr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colHandy As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMail As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdPruefung As System.Windows.Forms.Button
    Friend WithEvents tbCHUser As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tbCHDAT As System.Windows.Forms.TextBox
    Friend WithEvents trvContent As ISH.ISH_TreeView

End Class
