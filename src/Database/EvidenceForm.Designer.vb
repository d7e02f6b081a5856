Namespace Database
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class EvidenceForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EvidenceForm))
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.OpenButton = New System.Windows.Forms.Button()
        Me.ButtonImages = New System.Windows.Forms.ImageList(Me.components)
        Me.ConnectionGroup = New System.Windows.Forms.GroupBox()
        Me.PasswordBox = New System.Windows.Forms.TextBox()
        Me.PasswordLabel = New System.Windows.Forms.Label()
        Me.UserBox = New System.Windows.Forms.TextBox()
        Me.OdbcBox = New System.Windows.Forms.TextBox()
        Me.OdbcLabel = New System.Windows.Forms.Label()
        Me.UserLabel = New System.Windows.Forms.Label()
        Me.TableGrid = New System.Windows.Forms.DataGridView()
        Me.CheckColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.TableNameColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.WhereColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.WhereButtonColumn = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.StartEvidenceButton = New System.Windows.Forms.Button()
        Me.EndEvidenceButton = New System.Windows.Forms.Button()
        Me.TimesLabel = New System.Windows.Forms.Label()
        Me.EvidenceGroup = New System.Windows.Forms.GroupBox()
        Me.PreviewButton = New System.Windows.Forms.Button()
        Me.AutoCheckBox = New System.Windows.Forms.CheckBox()
        Me.LastTimeLabel = New System.Windows.Forms.Label()
        Me.LastTimeCaptionLabel = New System.Windows.Forms.Label()
        Me.CountLabel = New System.Windows.Forms.Label()
        Me.NewButton = New System.Windows.Forms.Button()
        Me.SaveButton = New System.Windows.Forms.Button()
        Me.ExitButton = New System.Windows.Forms.Button()
        Me.SaveDialog = New System.Windows.Forms.SaveFileDialog()
        Me.OpenDialog = New System.Windows.Forms.OpenFileDialog()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.StatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.KeywordGroup = New System.Windows.Forms.GroupBox()
        Me.Key6Box = New System.Windows.Forms.TextBox()
        Me.Key6Label = New System.Windows.Forms.Label()
        Me.Key5Box = New System.Windows.Forms.TextBox()
        Me.Key5Label = New System.Windows.Forms.Label()
        Me.Key4Box = New System.Windows.Forms.TextBox()
        Me.Key4Label = New System.Windows.Forms.Label()
        Me.Key3Box = New System.Windows.Forms.TextBox()
        Me.Key3Label = New System.Windows.Forms.Label()
        Me.Key2Box = New System.Windows.Forms.TextBox()
        Me.Key2Label = New System.Windows.Forms.Label()
        Me.Key1Box = New System.Windows.Forms.TextBox()
        Me.Key1Label = New System.Windows.Forms.Label()
        Me.ExcelMessageLabel = New System.Windows.Forms.Label()
        Me.ConnectionGroup.SuspendLayout()
        CType(Me.TableGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.EvidenceGroup.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.KeywordGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'OpenButton
        '
        Me.OpenButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.OpenButton.ImageIndex = 3
        Me.OpenButton.ImageList = Me.ButtonImages
        Me.OpenButton.Location = New System.Drawing.Point(100, 12)
        Me.OpenButton.Name = "btnOpen"
        Me.OpenButton.Size = New System.Drawing.Size(84, 30)
        Me.OpenButton.TabIndex = 1
        Me.OpenButton.Text = "開く"
        Me.OpenButton.UseVisualStyleBackColor = True
        '
        'ButtonImages
        '
        Me.ButtonImages.ImageStream = CType(resources.GetObject("imgList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ButtonImages.TransparentColor = System.Drawing.Color.Transparent
        Me.ButtonImages.Images.SetKeyName(0, "ESave.bmp")
        Me.ButtonImages.Images.SetKeyName(1, "EStop.bmp")
        Me.ButtonImages.Images.SetKeyName(2, "New.bmp")
        Me.ButtonImages.Images.SetKeyName(3, "Open.bmp")
        Me.ButtonImages.Images.SetKeyName(4, "Save.bmp")
        Me.ButtonImages.Images.SetKeyName(5, "Preview.bmp")
        '
        'ConnectionGroup
        '
        Me.ConnectionGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ConnectionGroup.Controls.Add(Me.PasswordBox)
        Me.ConnectionGroup.Controls.Add(Me.PasswordLabel)
        Me.ConnectionGroup.Controls.Add(Me.UserBox)
        Me.ConnectionGroup.Controls.Add(Me.OdbcBox)
        Me.ConnectionGroup.Controls.Add(Me.OdbcLabel)
        Me.ConnectionGroup.Controls.Add(Me.UserLabel)
        Me.ConnectionGroup.Location = New System.Drawing.Point(12, 51)
        Me.ConnectionGroup.Name = "GroupBox1"
        Me.ConnectionGroup.Size = New System.Drawing.Size(330, 120)
        Me.ConnectionGroup.TabIndex = 3
        Me.ConnectionGroup.TabStop = False
        Me.ConnectionGroup.Text = "データベース接続情報"
        '
        'PasswordBox
        '
        Me.PasswordBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PasswordBox.Location = New System.Drawing.Point(68, 56)
        Me.PasswordBox.Name = "txtPass"
        Me.PasswordBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(9679)
        Me.PasswordBox.Size = New System.Drawing.Size(248, 19)
        Me.PasswordBox.TabIndex = 1
        '
        'PasswordLabel
        '
        Me.PasswordLabel.AutoSize = True
        Me.PasswordLabel.Location = New System.Drawing.Point(7, 59)
        Me.PasswordLabel.Name = "Label3"
        Me.PasswordLabel.Size = New System.Drawing.Size(52, 12)
        Me.PasswordLabel.TabIndex = 5
        Me.PasswordLabel.Text = "パスワード"
        '
        'UserBox
        '
        Me.UserBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UserBox.Location = New System.Drawing.Point(68, 26)
        Me.UserBox.Name = "txtUser"
        Me.UserBox.Size = New System.Drawing.Size(248, 19)
        Me.UserBox.TabIndex = 0
        '
        'OdbcBox
        '
        Me.OdbcBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OdbcBox.Location = New System.Drawing.Point(68, 86)
        Me.OdbcBox.Name = "txtODBC"
        Me.OdbcBox.Size = New System.Drawing.Size(248, 19)
        Me.OdbcBox.TabIndex = 2
        '
        'OdbcLabel
        '
        Me.OdbcLabel.AutoSize = True
        Me.OdbcLabel.Location = New System.Drawing.Point(7, 89)
        Me.OdbcLabel.Name = "Label1"
        Me.OdbcLabel.Size = New System.Drawing.Size(37, 12)
        Me.OdbcLabel.TabIndex = 2
        Me.OdbcLabel.Text = "ODBC"
        '
        'UserLabel
        '
        Me.UserLabel.AutoSize = True
        Me.UserLabel.Location = New System.Drawing.Point(7, 29)
        Me.UserLabel.Name = "Label2"
        Me.UserLabel.Size = New System.Drawing.Size(57, 12)
        Me.UserLabel.TabIndex = 3
        Me.UserLabel.Text = "ユーザー名"
        '
        'TableGrid
        '
        Me.TableGrid.AllowUserToResizeRows = False
        Me.TableGrid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.TableGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.TableGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.CheckColumn, Me.TableNameColumn, Me.WhereColumn, Me.WhereButtonColumn})
        Me.TableGrid.Location = New System.Drawing.Point(12, 228)
        Me.TableGrid.Name = "dgvTable"
        Me.TableGrid.RowTemplate.Height = 21
        Me.TableGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.TableGrid.Size = New System.Drawing.Size(649, 223)
        Me.TableGrid.TabIndex = 5
        '
        'CheckColumn
        '
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle10.NullValue = "True"
        Me.CheckColumn.DefaultCellStyle = DataGridViewCellStyle10
        Me.CheckColumn.FillWeight = 25.0!
        Me.CheckColumn.HeaderText = "対象"
        Me.CheckColumn.Name = "ColChk"
        '
        'TableNameColumn
        '
        Me.TableNameColumn.FillWeight = 116.95!
        Me.TableNameColumn.HeaderText = "シート名"
        Me.TableNameColumn.Name = "ColTableName"
        Me.TableNameColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'WhereColumn
        '
        Me.WhereColumn.FillWeight = 116.95!
        Me.WhereColumn.HeaderText = "SQL文"
        Me.WhereColumn.Name = "ColWhere"
        Me.WhereColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'WhereButtonColumn
        '
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle11.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle11.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle11.NullValue = "ｽﾞｰﾑ"
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.Color.Black
        Me.WhereButtonColumn.DefaultCellStyle = DataGridViewCellStyle11
        Me.WhereButtonColumn.FillWeight = 25.0!
        Me.WhereButtonColumn.HeaderText = ""
        Me.WhereButtonColumn.Name = "ColWhereBtn"
        '
        'StartEvidenceButton
        '
        Me.StartEvidenceButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.StartEvidenceButton.ImageIndex = 0
        Me.StartEvidenceButton.ImageList = Me.ButtonImages
        Me.StartEvidenceButton.Location = New System.Drawing.Point(169, 18)
        Me.StartEvidenceButton.Name = "btnEbiStart"
        Me.StartEvidenceButton.Size = New System.Drawing.Size(124, 27)
        Me.StartEvidenceButton.TabIndex = 0
        Me.StartEvidenceButton.Text = "エビデンス取得"
        Me.StartEvidenceButton.UseVisualStyleBackColor = True
        '
        'EndEvidenceButton
        '
        Me.EndEvidenceButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.EndEvidenceButton.ImageIndex = 1
        Me.EndEvidenceButton.ImageList = Me.ButtonImages
        Me.EndEvidenceButton.Location = New System.Drawing.Point(169, 83)
        Me.EndEvidenceButton.Name = "btnEbiEnd"
        Me.EndEvidenceButton.Size = New System.Drawing.Size(124, 27)
        Me.EndEvidenceButton.TabIndex = 2
        Me.EndEvidenceButton.Text = "エビデンス終了"
        Me.EndEvidenceButton.UseVisualStyleBackColor = True
        '
        'TimesLabel
        '
        Me.TimesLabel.AutoSize = True
        Me.TimesLabel.Location = New System.Drawing.Point(10, 58)
        Me.TimesLabel.Name = "Label4"
        Me.TimesLabel.Size = New System.Drawing.Size(29, 12)
        Me.TimesLabel.TabIndex = 5
        Me.TimesLabel.Text = "回数"
        '
        'EvidenceGroup
        '
        Me.EvidenceGroup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EvidenceGroup.Controls.Add(Me.PreviewButton)
        Me.EvidenceGroup.Controls.Add(Me.AutoCheckBox)
        Me.EvidenceGroup.Controls.Add(Me.LastTimeLabel)
        Me.EvidenceGroup.Controls.Add(Me.LastTimeCaptionLabel)
        Me.EvidenceGroup.Controls.Add(Me.CountLabel)
        Me.EvidenceGroup.Controls.Add(Me.StartEvidenceButton)
        Me.EvidenceGroup.Controls.Add(Me.TimesLabel)
        Me.EvidenceGroup.Controls.Add(Me.EndEvidenceButton)
        Me.EvidenceGroup.Location = New System.Drawing.Point(348, 51)
        Me.EvidenceGroup.Name = "grpEdi"
        Me.EvidenceGroup.Size = New System.Drawing.Size(313, 120)
        Me.EvidenceGroup.TabIndex = 4
        Me.EvidenceGroup.TabStop = False
        Me.EvidenceGroup.Text = "エビデンス"
        '
        'PreviewButton
        '
        Me.PreviewButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.PreviewButton.ImageIndex = 5
        Me.PreviewButton.ImageList = Me.ButtonImages
        Me.PreviewButton.Location = New System.Drawing.Point(169, 51)
        Me.PreviewButton.Name = "btnPreview"
        Me.PreviewButton.Size = New System.Drawing.Size(124, 27)
        Me.PreviewButton.TabIndex = 1
        Me.PreviewButton.Text = "プレビュー"
        Me.PreviewButton.UseVisualStyleBackColor = True
        '
        'AutoCheckBox
        '
        Me.AutoCheckBox.AutoSize = True
        Me.AutoCheckBox.Checked = True
        Me.AutoCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.AutoCheckBox.Location = New System.Drawing.Point(10, 18)
        Me.AutoCheckBox.Name = "chkAutoChk"
        Me.AutoCheckBox.Size = New System.Drawing.Size(146, 16)
        Me.AutoCheckBox.TabIndex = 9
        Me.AutoCheckBox.Text = "変更点を自動で検出する"
        Me.AutoCheckBox.UseVisualStyleBackColor = True
        '
        'LastTimeLabel
        '
        Me.LastTimeLabel.AutoSize = True
        Me.LastTimeLabel.Location = New System.Drawing.Point(10, 102)
        Me.LastTimeLabel.Name = "lblLastTime"
        Me.LastTimeLabel.Size = New System.Drawing.Size(103, 12)
        Me.LastTimeLabel.TabIndex = 8
        Me.LastTimeLabel.Text = "999/99/99 99:99:99"
        '
        'LastTimeCaptionLabel
        '
        Me.LastTimeCaptionLabel.AutoSize = True
        Me.LastTimeCaptionLabel.Location = New System.Drawing.Point(10, 83)
        Me.LastTimeCaptionLabel.Name = "Label6"
        Me.LastTimeCaptionLabel.Size = New System.Drawing.Size(77, 12)
        Me.LastTimeCaptionLabel.TabIndex = 7
        Me.LastTimeCaptionLabel.Text = "最終取得日時"
        '
        'CountLabel
        '
        Me.CountLabel.AutoSize = True
        Me.CountLabel.Location = New System.Drawing.Point(45, 58)
        Me.CountLabel.Name = "lblCount"
        Me.CountLabel.Size = New System.Drawing.Size(23, 12)
        Me.CountLabel.TabIndex = 6
        Me.CountLabel.Text = "0回"
        '
        'NewButton
        '
        Me.NewButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.NewButton.ImageIndex = 2
        Me.NewButton.ImageList = Me.ButtonImages
        Me.NewButton.Location = New System.Drawing.Point(12, 12)
        Me.NewButton.Name = "btnNew"
        Me.NewButton.Size = New System.Drawing.Size(84, 30)
        Me.NewButton.TabIndex = 0
        Me.NewButton.Text = "新規"
        Me.NewButton.UseVisualStyleBackColor = True
        '
        'SaveButton
        '
        Me.SaveButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SaveButton.ImageIndex = 4
        Me.SaveButton.ImageList = Me.ButtonImages
        Me.SaveButton.Location = New System.Drawing.Point(190, 12)
        Me.SaveButton.Name = "btnSave"
        Me.SaveButton.Size = New System.Drawing.Size(84, 30)
        Me.SaveButton.TabIndex = 2
        Me.SaveButton.Text = "保存"
        Me.SaveButton.UseVisualStyleBackColor = True
        '
        'ExitButton
        '
        Me.ExitButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ExitButton.Location = New System.Drawing.Point(597, 12)
        Me.ExitButton.Name = "btnEnd"
        Me.ExitButton.Size = New System.Drawing.Size(64, 30)
        Me.ExitButton.TabIndex = 6
        Me.ExitButton.Text = "終了"
        Me.ExitButton.UseVisualStyleBackColor = True
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabel})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 454)
        Me.StatusStrip.Name = "tstStatus"
        Me.StatusStrip.Size = New System.Drawing.Size(669, 22)
        Me.StatusStrip.TabIndex = 7
        Me.StatusStrip.Text = "StatusStrip1"
        '
        'StatusLabel
        '
        Me.StatusLabel.Name = "tstLblStatus"
        Me.StatusLabel.Size = New System.Drawing.Size(0, 17)
        '
        'KeywordGroup
        '
        Me.KeywordGroup.Controls.Add(Me.Key6Box)
        Me.KeywordGroup.Controls.Add(Me.Key6Label)
        Me.KeywordGroup.Controls.Add(Me.Key5Box)
        Me.KeywordGroup.Controls.Add(Me.Key5Label)
        Me.KeywordGroup.Controls.Add(Me.Key4Box)
        Me.KeywordGroup.Controls.Add(Me.Key4Label)
        Me.KeywordGroup.Controls.Add(Me.Key3Box)
        Me.KeywordGroup.Controls.Add(Me.Key3Label)
        Me.KeywordGroup.Controls.Add(Me.Key2Box)
        Me.KeywordGroup.Controls.Add(Me.Key2Label)
        Me.KeywordGroup.Controls.Add(Me.Key1Box)
        Me.KeywordGroup.Controls.Add(Me.Key1Label)
        Me.KeywordGroup.Location = New System.Drawing.Point(12, 177)
        Me.KeywordGroup.Name = "grpKeyWord"
        Me.KeywordGroup.Size = New System.Drawing.Size(570, 39)
        Me.KeywordGroup.TabIndex = 8
        Me.KeywordGroup.TabStop = False
        Me.KeywordGroup.Text = "キーワード"
        '
        'Key6Box
        '
        Me.Key6Box.Location = New System.Drawing.Point(505, 14)
        Me.Key6Box.Name = "txtKey06"
        Me.Key6Box.Size = New System.Drawing.Size(54, 19)
        Me.Key6Box.TabIndex = 15
        '
        'Key6Label
        '
        Me.Key6Label.AutoSize = True
        Me.Key6Label.Location = New System.Drawing.Point(476, 17)
        Me.Key6Label.Name = "Label11"
        Me.Key6Label.Size = New System.Drawing.Size(27, 12)
        Me.Key6Label.TabIndex = 14
        Me.Key6Label.Text = "No.6"
        '
        'Key5Box
        '
        Me.Key5Box.Location = New System.Drawing.Point(411, 14)
        Me.Key5Box.Name = "txtKey05"
        Me.Key5Box.Size = New System.Drawing.Size(54, 19)
        Me.Key5Box.TabIndex = 13
        '
        'Key5Label
        '
        Me.Key5Label.AutoSize = True
        Me.Key5Label.Location = New System.Drawing.Point(382, 17)
        Me.Key5Label.Name = "Label12"
        Me.Key5Label.Size = New System.Drawing.Size(27, 12)
        Me.Key5Label.TabIndex = 12
        Me.Key5Label.Text = "No.5"
        '
        'Key4Box
        '
        Me.Key4Box.Location = New System.Drawing.Point(318, 14)
        Me.Key4Box.Name = "txtKey04"
        Me.Key4Box.Size = New System.Drawing.Size(54, 19)
        Me.Key4Box.TabIndex = 11
        '
        'Key4Label
        '
        Me.Key4Label.AutoSize = True
        Me.Key4Label.Location = New System.Drawing.Point(289, 17)
        Me.Key4Label.Name = "Label8"
        Me.Key4Label.Size = New System.Drawing.Size(27, 12)
        Me.Key4Label.TabIndex = 10
        Me.Key4Label.Text = "No.4"
        '
        'Key3Box
        '
        Me.Key3Box.Location = New System.Drawing.Point(224, 14)
        Me.Key3Box.Name = "txtKey03"
        Me.Key3Box.Size = New System.Drawing.Size(54, 19)
        Me.Key3Box.TabIndex = 9
        '
        'Key3Label
        '
        Me.Key3Label.AutoSize = True
        Me.Key3Label.Location = New System.Drawing.Point(195, 17)
        Me.Key3Label.Name = "Label9"
        Me.Key3Label.Size = New System.Drawing.Size(27, 12)
        Me.Key3Label.TabIndex = 8
        Me.Key3Label.Text = "No.3"
        '
        'Key2Box
        '
        Me.Key2Box.Location = New System.Drawing.Point(130, 14)
        Me.Key2Box.Name = "txtKey02"
        Me.Key2Box.Size = New System.Drawing.Size(54, 19)
        Me.Key2Box.TabIndex = 7
        '
        'Key2Label
        '
        Me.Key2Label.AutoSize = True
        Me.Key2Label.Location = New System.Drawing.Point(101, 17)
        Me.Key2Label.Name = "Label7"
        Me.Key2Label.Size = New System.Drawing.Size(27, 12)
        Me.Key2Label.TabIndex = 6
        Me.Key2Label.Text = "No.2"
        '
        'Key1Box
        '
        Me.Key1Box.Location = New System.Drawing.Point(36, 14)
        Me.Key1Box.Name = "txtKey01"
        Me.Key1Box.Size = New System.Drawing.Size(54, 19)
        Me.Key1Box.TabIndex = 5
        '
        'Key1Label
        '
        Me.Key1Label.AutoSize = True
        Me.Key1Label.Location = New System.Drawing.Point(7, 17)
        Me.Key1Label.Name = "Label5"
        Me.Key1Label.Size = New System.Drawing.Size(27, 12)
        Me.Key1Label.TabIndex = 4
        Me.Key1Label.Text = "No.1"
        '
        'ExcelMessageLabel
        '
        Me.ExcelMessageLabel.AutoSize = True
        Me.ExcelMessageLabel.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ExcelMessageLabel.ForeColor = System.Drawing.Color.Red
        Me.ExcelMessageLabel.Location = New System.Drawing.Point(280, 10)
        Me.ExcelMessageLabel.Name = "lblExcelOutMSG"
        Me.ExcelMessageLabel.Size = New System.Drawing.Size(295, 32)
        Me.ExcelMessageLabel.TabIndex = 9
        Me.ExcelMessageLabel.Text = "Excelへ出力中です．．．" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "終了するまでExcelを使用しないで下さい。"
        Me.ExcelMessageLabel.Visible = False
        '
        'EvidenceForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(669, 476)
        Me.Controls.Add(Me.ExcelMessageLabel)
        Me.Controls.Add(Me.KeywordGroup)
        Me.Controls.Add(Me.TableGrid)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.ExitButton)
        Me.Controls.Add(Me.SaveButton)
        Me.Controls.Add(Me.NewButton)
        Me.Controls.Add(Me.EvidenceGroup)
        Me.Controls.Add(Me.ConnectionGroup)
        Me.Controls.Add(Me.OpenButton)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(677, 460)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Lobster（エビデンス取得ツール）"
        Me.ConnectionGroup.ResumeLayout(False)
        Me.ConnectionGroup.PerformLayout()
        CType(Me.TableGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.EvidenceGroup.ResumeLayout(False)
        Me.EvidenceGroup.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.KeywordGroup.ResumeLayout(False)
        Me.KeywordGroup.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OpenButton As System.Windows.Forms.Button
    Friend WithEvents ConnectionGroup As System.Windows.Forms.GroupBox
    Friend WithEvents PasswordBox As System.Windows.Forms.TextBox
    Friend WithEvents PasswordLabel As System.Windows.Forms.Label
    Friend WithEvents UserBox As System.Windows.Forms.TextBox
    Friend WithEvents UserLabel As System.Windows.Forms.Label
    Friend WithEvents OdbcBox As System.Windows.Forms.TextBox
    Friend WithEvents OdbcLabel As System.Windows.Forms.Label
    Friend WithEvents TableGrid As System.Windows.Forms.DataGridView
    Friend WithEvents StartEvidenceButton As System.Windows.Forms.Button
    Friend WithEvents EndEvidenceButton As System.Windows.Forms.Button
    Friend WithEvents TimesLabel As System.Windows.Forms.Label
    Friend WithEvents EvidenceGroup As System.Windows.Forms.GroupBox
    Friend WithEvents CountLabel As System.Windows.Forms.Label
    Friend WithEvents LastTimeLabel As System.Windows.Forms.Label
    Friend WithEvents LastTimeCaptionLabel As System.Windows.Forms.Label
    Friend WithEvents NewButton As System.Windows.Forms.Button
    Friend WithEvents SaveButton As System.Windows.Forms.Button
    Friend WithEvents ExitButton As System.Windows.Forms.Button
    Friend WithEvents SaveDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents AutoCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ButtonImages As System.Windows.Forms.ImageList
    Friend WithEvents KeywordGroup As System.Windows.Forms.GroupBox
    Friend WithEvents Key6Box As System.Windows.Forms.TextBox
    Friend WithEvents Key6Label As System.Windows.Forms.Label
    Friend WithEvents Key5Box As System.Windows.Forms.TextBox
    Friend WithEvents Key5Label As System.Windows.Forms.Label
    Friend WithEvents Key4Box As System.Windows.Forms.TextBox
    Friend WithEvents Key4Label As System.Windows.Forms.Label
    Friend WithEvents Key3Box As System.Windows.Forms.TextBox
    Friend WithEvents Key3Label As System.Windows.Forms.Label
    Friend WithEvents Key2Box As System.Windows.Forms.TextBox
    Friend WithEvents Key2Label As System.Windows.Forms.Label
    Friend WithEvents Key1Box As System.Windows.Forms.TextBox
    Friend WithEvents Key1Label As System.Windows.Forms.Label
    Friend WithEvents ExcelMessageLabel As System.Windows.Forms.Label
    Friend WithEvents PreviewButton As System.Windows.Forms.Button
    Friend WithEvents CheckColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents TableNameColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents WhereColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents WhereButtonColumn As System.Windows.Forms.DataGridViewButtonColumn

End Class
End Namespace
