<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main))
        Me.lblVerName = New System.Windows.Forms.Label()
        Me.btnConSet = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.rtbDesignPath_B1 = New VALDAVEX.Windows.Forms.RLTextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnReference_B4 = New System.Windows.Forms.Button()
        Me.btnReference_B3 = New System.Windows.Forms.Button()
        Me.btnReference_B2 = New System.Windows.Forms.Button()
        Me.btnReference_B1 = New System.Windows.Forms.Button()
        Me.rbOutput_B4 = New System.Windows.Forms.RadioButton()
        Me.rbOutput_B3 = New System.Windows.Forms.RadioButton()
        Me.rbOutput_B2 = New System.Windows.Forms.RadioButton()
        Me.rbOutput_B1 = New System.Windows.Forms.RadioButton()
        Me.cmbDocType_B4 = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.rtbDesignPath_B4 = New VALDAVEX.Windows.Forms.RLTextBox()
        Me.cmbDocType_B3 = New System.Windows.Forms.ComboBox()
        Me.cmbDocType_B2 = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.rtbDesignPath_B3 = New VALDAVEX.Windows.Forms.RLTextBox()
        Me.rtbDesignPath_B2 = New VALDAVEX.Windows.Forms.RLTextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbDocType_B1 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.lblExcelInfo = New System.Windows.Forms.Label()
        Me.btnOutXlsx = New System.Windows.Forms.Button()
        Me.btnPreView = New System.Windows.Forms.Button()
        Me.XlsxReportCtrl1 = New VBReport6.XlsxReportCtrl()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.ComboBox5 = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.XlsReportCtrl1 = New VBReport.XlsReportCtrl.XlsReportCtrl()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnReference_C4 = New System.Windows.Forms.Button()
        Me.btnReference_C3 = New System.Windows.Forms.Button()
        Me.btnReference_C2 = New System.Windows.Forms.Button()
        Me.btnReference_C1 = New System.Windows.Forms.Button()
        Me.rbOutput_C4 = New System.Windows.Forms.RadioButton()
        Me.rbOutput_C3 = New System.Windows.Forms.RadioButton()
        Me.rbOutput_C2 = New System.Windows.Forms.RadioButton()
        Me.rbOutput_C1 = New System.Windows.Forms.RadioButton()
        Me.cmbDocType_C4 = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.rtbDesignPath_C4 = New VALDAVEX.Windows.Forms.RLTextBox()
        Me.cmbDocType_C3 = New System.Windows.Forms.ComboBox()
        Me.cmbDocType_C2 = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.CheckBox7 = New System.Windows.Forms.CheckBox()
        Me.rtbDesignPath_C3 = New VALDAVEX.Windows.Forms.RLTextBox()
        Me.rtbDesignPath_C2 = New VALDAVEX.Windows.Forms.RLTextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.cmbDocType_C1 = New System.Windows.Forms.ComboBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.CheckBox8 = New System.Windows.Forms.CheckBox()
        Me.rtbDesignPath_C1 = New VALDAVEX.Windows.Forms.RLTextBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.txtCustNo = New DocOutput.MyTextBox()
        Me.txtEstNo = New DocOutput.MyTextBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblVerName
        '
        Me.lblVerName.AutoSize = True
        Me.lblVerName.BackColor = System.Drawing.Color.Transparent
        Me.lblVerName.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblVerName.ForeColor = System.Drawing.Color.Red
        Me.lblVerName.Location = New System.Drawing.Point(507, 13)
        Me.lblVerName.Name = "lblVerName"
        Me.lblVerName.Size = New System.Drawing.Size(187, 21)
        Me.lblVerName.TabIndex = 0
        Me.lblVerName.Text = "選択DB：売買版V6"
        '
        'btnConSet
        '
        Me.btnConSet.Location = New System.Drawing.Point(12, 7)
        Me.btnConSet.Name = "btnConSet"
        Me.btnConSet.Size = New System.Drawing.Size(104, 30)
        Me.btnConSet.TabIndex = 2
        Me.btnConSet.Text = "接続設定"
        Me.btnConSet.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'rtbDesignPath_B1
        '
        Me.rtbDesignPath_B1.Location = New System.Drawing.Point(318, 43)
        Me.rtbDesignPath_B1.Name = "rtbDesignPath_B1"
        Me.rtbDesignPath_B1.ReadOnly = True
        Me.rtbDesignPath_B1.Size = New System.Drawing.Size(337, 19)
        Me.rtbDesignPath_B1.TabIndex = 0
        Me.rtbDesignPath_B1.TabStop = False
        Me.rtbDesignPath_B1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.btnReference_B4)
        Me.GroupBox1.Controls.Add(Me.btnReference_B3)
        Me.GroupBox1.Controls.Add(Me.btnReference_B2)
        Me.GroupBox1.Controls.Add(Me.btnReference_B1)
        Me.GroupBox1.Controls.Add(Me.rbOutput_B4)
        Me.GroupBox1.Controls.Add(Me.rbOutput_B3)
        Me.GroupBox1.Controls.Add(Me.rbOutput_B2)
        Me.GroupBox1.Controls.Add(Me.rbOutput_B1)
        Me.GroupBox1.Controls.Add(Me.cmbDocType_B4)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.CheckBox4)
        Me.GroupBox1.Controls.Add(Me.rtbDesignPath_B4)
        Me.GroupBox1.Controls.Add(Me.cmbDocType_B3)
        Me.GroupBox1.Controls.Add(Me.cmbDocType_B2)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.CheckBox3)
        Me.GroupBox1.Controls.Add(Me.CheckBox2)
        Me.GroupBox1.Controls.Add(Me.rtbDesignPath_B3)
        Me.GroupBox1.Controls.Add(Me.rtbDesignPath_B2)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.cmbDocType_B1)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.CheckBox1)
        Me.GroupBox1.Controls.Add(Me.rtbDesignPath_B1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 63)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(752, 198)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        '
        'btnReference_B4
        '
        Me.btnReference_B4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReference_B4.Location = New System.Drawing.Point(661, 157)
        Me.btnReference_B4.Name = "btnReference_B4"
        Me.btnReference_B4.Size = New System.Drawing.Size(77, 24)
        Me.btnReference_B4.TabIndex = 204
        Me.btnReference_B4.Text = "参照"
        Me.btnReference_B4.UseVisualStyleBackColor = True
        '
        'btnReference_B3
        '
        Me.btnReference_B3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReference_B3.Location = New System.Drawing.Point(661, 118)
        Me.btnReference_B3.Name = "btnReference_B3"
        Me.btnReference_B3.Size = New System.Drawing.Size(77, 24)
        Me.btnReference_B3.TabIndex = 203
        Me.btnReference_B3.Text = "参照"
        Me.btnReference_B3.UseVisualStyleBackColor = True
        '
        'btnReference_B2
        '
        Me.btnReference_B2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReference_B2.Location = New System.Drawing.Point(661, 77)
        Me.btnReference_B2.Name = "btnReference_B2"
        Me.btnReference_B2.Size = New System.Drawing.Size(77, 24)
        Me.btnReference_B2.TabIndex = 202
        Me.btnReference_B2.Text = "参照"
        Me.btnReference_B2.UseVisualStyleBackColor = True
        '
        'btnReference_B1
        '
        Me.btnReference_B1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReference_B1.Location = New System.Drawing.Point(661, 40)
        Me.btnReference_B1.Name = "btnReference_B1"
        Me.btnReference_B1.Size = New System.Drawing.Size(77, 24)
        Me.btnReference_B1.TabIndex = 201
        Me.btnReference_B1.Text = "参照"
        Me.btnReference_B1.UseVisualStyleBackColor = True
        '
        'rbOutput_B4
        '
        Me.rbOutput_B4.AutoSize = True
        Me.rbOutput_B4.Location = New System.Drawing.Point(20, 163)
        Me.rbOutput_B4.Name = "rbOutput_B4"
        Me.rbOutput_B4.Size = New System.Drawing.Size(14, 13)
        Me.rbOutput_B4.TabIndex = 27
        Me.rbOutput_B4.UseVisualStyleBackColor = True
        '
        'rbOutput_B3
        '
        Me.rbOutput_B3.AutoSize = True
        Me.rbOutput_B3.Location = New System.Drawing.Point(20, 123)
        Me.rbOutput_B3.Name = "rbOutput_B3"
        Me.rbOutput_B3.Size = New System.Drawing.Size(14, 13)
        Me.rbOutput_B3.TabIndex = 26
        Me.rbOutput_B3.UseVisualStyleBackColor = True
        '
        'rbOutput_B2
        '
        Me.rbOutput_B2.AutoSize = True
        Me.rbOutput_B2.Location = New System.Drawing.Point(20, 83)
        Me.rbOutput_B2.Name = "rbOutput_B2"
        Me.rbOutput_B2.Size = New System.Drawing.Size(14, 13)
        Me.rbOutput_B2.TabIndex = 25
        Me.rbOutput_B2.UseVisualStyleBackColor = True
        '
        'rbOutput_B1
        '
        Me.rbOutput_B1.AutoSize = True
        Me.rbOutput_B1.Checked = True
        Me.rbOutput_B1.Location = New System.Drawing.Point(20, 46)
        Me.rbOutput_B1.Name = "rbOutput_B1"
        Me.rbOutput_B1.Size = New System.Drawing.Size(14, 13)
        Me.rbOutput_B1.TabIndex = 19
        Me.rbOutput_B1.TabStop = True
        Me.rbOutput_B1.UseVisualStyleBackColor = True
        '
        'cmbDocType_B4
        '
        Me.cmbDocType_B4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDocType_B4.FormattingEnabled = True
        Me.cmbDocType_B4.Location = New System.Drawing.Point(160, 159)
        Me.cmbDocType_B4.Name = "cmbDocType_B4"
        Me.cmbDocType_B4.Size = New System.Drawing.Size(152, 20)
        Me.cmbDocType_B4.TabIndex = 7
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(57, 158)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(95, 23)
        Me.Label8.TabIndex = 23
        Me.Label8.Text = "報告書"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Location = New System.Drawing.Point(20, 163)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox4.TabIndex = 200
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'rtbDesignPath_B4
        '
        Me.rtbDesignPath_B4.Location = New System.Drawing.Point(318, 160)
        Me.rtbDesignPath_B4.Name = "rtbDesignPath_B4"
        Me.rtbDesignPath_B4.ReadOnly = True
        Me.rtbDesignPath_B4.Size = New System.Drawing.Size(337, 19)
        Me.rtbDesignPath_B4.TabIndex = 0
        Me.rtbDesignPath_B4.TabStop = False
        Me.rtbDesignPath_B4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmbDocType_B3
        '
        Me.cmbDocType_B3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDocType_B3.FormattingEnabled = True
        Me.cmbDocType_B3.Location = New System.Drawing.Point(160, 120)
        Me.cmbDocType_B3.Name = "cmbDocType_B3"
        Me.cmbDocType_B3.Size = New System.Drawing.Size(152, 20)
        Me.cmbDocType_B3.TabIndex = 6
        '
        'cmbDocType_B2
        '
        Me.cmbDocType_B2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDocType_B2.FormattingEnabled = True
        Me.cmbDocType_B2.Location = New System.Drawing.Point(160, 81)
        Me.cmbDocType_B2.Name = "cmbDocType_B2"
        Me.cmbDocType_B2.Size = New System.Drawing.Size(152, 20)
        Me.cmbDocType_B2.TabIndex = 5
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(57, 119)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(95, 23)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "承諾書"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(57, 79)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(95, 23)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "重説"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Location = New System.Drawing.Point(20, 123)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox3.TabIndex = 14
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(20, 83)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox2.TabIndex = 200
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'rtbDesignPath_B3
        '
        Me.rtbDesignPath_B3.Location = New System.Drawing.Point(318, 120)
        Me.rtbDesignPath_B3.Name = "rtbDesignPath_B3"
        Me.rtbDesignPath_B3.ReadOnly = True
        Me.rtbDesignPath_B3.Size = New System.Drawing.Size(337, 19)
        Me.rtbDesignPath_B3.TabIndex = 0
        Me.rtbDesignPath_B3.TabStop = False
        Me.rtbDesignPath_B3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'rtbDesignPath_B2
        '
        Me.rtbDesignPath_B2.Location = New System.Drawing.Point(318, 80)
        Me.rtbDesignPath_B2.Name = "rtbDesignPath_B2"
        Me.rtbDesignPath_B2.ReadOnly = True
        Me.rtbDesignPath_B2.Size = New System.Drawing.Size(337, 19)
        Me.rtbDesignPath_B2.TabIndex = 0
        Me.rtbDesignPath_B2.TabStop = False
        Me.rtbDesignPath_B2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Cyan
        Me.Label5.Location = New System.Drawing.Point(318, 11)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(420, 23)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "デザインファイル（xls形式）"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Cyan
        Me.Label4.Location = New System.Drawing.Point(158, 11)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(154, 23)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "種類"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Cyan
        Me.Label3.Location = New System.Drawing.Point(57, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(95, 23)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "書類"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Cyan
        Me.Label2.Location = New System.Drawing.Point(6, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 23)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "出力"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbDocType_B1
        '
        Me.cmbDocType_B1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDocType_B1.FormattingEnabled = True
        Me.cmbDocType_B1.Location = New System.Drawing.Point(160, 43)
        Me.cmbDocType_B1.Name = "cmbDocType_B1"
        Me.cmbDocType_B1.Size = New System.Drawing.Size(152, 20)
        Me.cmbDocType_B1.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(57, 41)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(95, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "契約書"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(20, 46)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox1.TabIndex = 200
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'lblExcelInfo
        '
        Me.lblExcelInfo.AutoSize = True
        Me.lblExcelInfo.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblExcelInfo.ForeColor = System.Drawing.Color.Red
        Me.lblExcelInfo.Location = New System.Drawing.Point(262, 7)
        Me.lblExcelInfo.Name = "lblExcelInfo"
        Me.lblExcelInfo.Size = New System.Drawing.Size(179, 30)
        Me.lblExcelInfo.TabIndex = 11
        Me.lblExcelInfo.Text = "Officeが未インストールの為、" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "書類の保存はできません。"
        Me.lblExcelInfo.Visible = False
        '
        'btnOutXlsx
        '
        Me.btnOutXlsx.Location = New System.Drawing.Point(556, 485)
        Me.btnOutXlsx.Name = "btnOutXlsx"
        Me.btnOutXlsx.Size = New System.Drawing.Size(208, 43)
        Me.btnOutXlsx.TabIndex = 9
        Me.btnOutXlsx.Text = "Excelファイルに保存"
        '
        'btnPreView
        '
        Me.btnPreView.Location = New System.Drawing.Point(342, 485)
        Me.btnPreView.Name = "btnPreView"
        Me.btnPreView.Size = New System.Drawing.Size(208, 43)
        Me.btnPreView.TabIndex = 7
        Me.btnPreView.Text = "プレビュー"
        '
        'XlsxReportCtrl1
        '
        Me.XlsxReportCtrl1.BackColor = System.Drawing.SystemColors.Window
        Me.XlsxReportCtrl1.CtrlMode = VBReport6.xlCtrlMode.xlLight
        Me.XlsxReportCtrl1.Location = New System.Drawing.Point(634, 37)
        Me.XlsxReportCtrl1.Name = "XlsxReportCtrl1"
        Me.XlsxReportCtrl1.Size = New System.Drawing.Size(33, 32)
        Me.XlsxReportCtrl1.TabIndex = 14
        Me.XlsxReportCtrl1.TempPath = ""
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Cyan
        Me.Label9.Location = New System.Drawing.Point(13, 288)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(79, 23)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "物件番号"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Cyan
        Me.Label10.Location = New System.Drawing.Point(382, 288)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(79, 23)
        Me.Label10.TabIndex = 18
        Me.Label10.Text = "顧客番号"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Red
        Me.Label11.Location = New System.Drawing.Point(17, 439)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(739, 30)
        Me.Label11.TabIndex = 19
        Me.Label11.Text = "本ソフトから出力する書類ファイルを用いた行為の結果について、利用者または第三者に生じた直接損害または結果的損害、" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "付随的" &
    "損害若しくは逸失利益等の間接損害について、いかなる場合においても何ら責任を負わないものとします。"
        '
        'ComboBox5
        '
        Me.ComboBox5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox5.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboBox5.FormattingEnabled = True
        Me.ComboBox5.Items.AddRange(New Object() {"売買版", "賃貸版"})
        Me.ComboBox5.Location = New System.Drawing.Point(129, 7)
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.Size = New System.Drawing.Size(84, 27)
        Me.ComboBox5.TabIndex = 10
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(10, 264)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(331, 15)
        Me.Label12.TabIndex = 21
        Me.Label12.Text = "書類に反映したい物件と顧客の番号を入力してください"
        '
        'XlsReportCtrl1
        '
        Me.XlsReportCtrl1.BackColor = System.Drawing.SystemColors.Window
        Me.XlsReportCtrl1.CtrlMode = VBReport.XlsReportCtrl.xlCtrlMode.xlLight
        Me.XlsReportCtrl1.Location = New System.Drawing.Point(673, 37)
        Me.XlsReportCtrl1.Name = "XlsReportCtrl1"
        Me.XlsReportCtrl1.Size = New System.Drawing.Size(34, 32)
        Me.XlsReportCtrl1.TabIndex = 22
        Me.XlsReportCtrl1.TempPath = ""
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(10, 47)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(550, 15)
        Me.Label13.TabIndex = 24
        Me.Label13.Text = "出力する書類を選択して「プレビュー」もしくは「Excelファイルに保存」ボタンをクリックしてください"
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.btnReference_C4)
        Me.GroupBox2.Controls.Add(Me.btnReference_C3)
        Me.GroupBox2.Controls.Add(Me.btnReference_C2)
        Me.GroupBox2.Controls.Add(Me.btnReference_C1)
        Me.GroupBox2.Controls.Add(Me.rbOutput_C4)
        Me.GroupBox2.Controls.Add(Me.rbOutput_C3)
        Me.GroupBox2.Controls.Add(Me.rbOutput_C2)
        Me.GroupBox2.Controls.Add(Me.rbOutput_C1)
        Me.GroupBox2.Controls.Add(Me.cmbDocType_C4)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.CheckBox5)
        Me.GroupBox2.Controls.Add(Me.rtbDesignPath_C4)
        Me.GroupBox2.Controls.Add(Me.cmbDocType_C3)
        Me.GroupBox2.Controls.Add(Me.cmbDocType_C2)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.CheckBox6)
        Me.GroupBox2.Controls.Add(Me.CheckBox7)
        Me.GroupBox2.Controls.Add(Me.rtbDesignPath_C3)
        Me.GroupBox2.Controls.Add(Me.rtbDesignPath_C2)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.Label19)
        Me.GroupBox2.Controls.Add(Me.Label20)
        Me.GroupBox2.Controls.Add(Me.cmbDocType_C1)
        Me.GroupBox2.Controls.Add(Me.Label21)
        Me.GroupBox2.Controls.Add(Me.CheckBox8)
        Me.GroupBox2.Controls.Add(Me.rtbDesignPath_C1)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 63)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(752, 198)
        Me.GroupBox2.TabIndex = 205
        Me.GroupBox2.TabStop = False
        '
        'btnReference_C4
        '
        Me.btnReference_C4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReference_C4.Location = New System.Drawing.Point(661, 157)
        Me.btnReference_C4.Name = "btnReference_C4"
        Me.btnReference_C4.Size = New System.Drawing.Size(77, 24)
        Me.btnReference_C4.TabIndex = 204
        Me.btnReference_C4.Text = "参照"
        Me.btnReference_C4.UseVisualStyleBackColor = True
        '
        'btnReference_C3
        '
        Me.btnReference_C3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReference_C3.Location = New System.Drawing.Point(661, 118)
        Me.btnReference_C3.Name = "btnReference_C3"
        Me.btnReference_C3.Size = New System.Drawing.Size(77, 24)
        Me.btnReference_C3.TabIndex = 203
        Me.btnReference_C3.Text = "参照"
        Me.btnReference_C3.UseVisualStyleBackColor = True
        '
        'btnReference_C2
        '
        Me.btnReference_C2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReference_C2.Location = New System.Drawing.Point(661, 77)
        Me.btnReference_C2.Name = "btnReference_C2"
        Me.btnReference_C2.Size = New System.Drawing.Size(77, 24)
        Me.btnReference_C2.TabIndex = 202
        Me.btnReference_C2.Text = "参照"
        Me.btnReference_C2.UseVisualStyleBackColor = True
        '
        'btnReference_C1
        '
        Me.btnReference_C1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReference_C1.Location = New System.Drawing.Point(661, 40)
        Me.btnReference_C1.Name = "btnReference_C1"
        Me.btnReference_C1.Size = New System.Drawing.Size(77, 24)
        Me.btnReference_C1.TabIndex = 201
        Me.btnReference_C1.Text = "参照"
        Me.btnReference_C1.UseVisualStyleBackColor = True
        '
        'rbOutput_C4
        '
        Me.rbOutput_C4.AutoSize = True
        Me.rbOutput_C4.Location = New System.Drawing.Point(20, 163)
        Me.rbOutput_C4.Name = "rbOutput_C4"
        Me.rbOutput_C4.Size = New System.Drawing.Size(14, 13)
        Me.rbOutput_C4.TabIndex = 27
        Me.rbOutput_C4.UseVisualStyleBackColor = True
        '
        'rbOutput_C3
        '
        Me.rbOutput_C3.AutoSize = True
        Me.rbOutput_C3.Location = New System.Drawing.Point(20, 123)
        Me.rbOutput_C3.Name = "rbOutput_C3"
        Me.rbOutput_C3.Size = New System.Drawing.Size(14, 13)
        Me.rbOutput_C3.TabIndex = 26
        Me.rbOutput_C3.UseVisualStyleBackColor = True
        '
        'rbOutput_C2
        '
        Me.rbOutput_C2.AutoSize = True
        Me.rbOutput_C2.Location = New System.Drawing.Point(20, 83)
        Me.rbOutput_C2.Name = "rbOutput_C2"
        Me.rbOutput_C2.Size = New System.Drawing.Size(14, 13)
        Me.rbOutput_C2.TabIndex = 25
        Me.rbOutput_C2.UseVisualStyleBackColor = True
        '
        'rbOutput_C1
        '
        Me.rbOutput_C1.AutoSize = True
        Me.rbOutput_C1.Checked = True
        Me.rbOutput_C1.Location = New System.Drawing.Point(20, 46)
        Me.rbOutput_C1.Name = "rbOutput_C1"
        Me.rbOutput_C1.Size = New System.Drawing.Size(14, 13)
        Me.rbOutput_C1.TabIndex = 19
        Me.rbOutput_C1.TabStop = True
        Me.rbOutput_C1.UseVisualStyleBackColor = True
        '
        'cmbDocType_C4
        '
        Me.cmbDocType_C4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDocType_C4.FormattingEnabled = True
        Me.cmbDocType_C4.Location = New System.Drawing.Point(160, 159)
        Me.cmbDocType_C4.Name = "cmbDocType_C4"
        Me.cmbDocType_C4.Size = New System.Drawing.Size(152, 20)
        Me.cmbDocType_C4.TabIndex = 7
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label14.Location = New System.Drawing.Point(57, 158)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(95, 23)
        Me.Label14.TabIndex = 23
        Me.Label14.Text = "報告書"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CheckBox5
        '
        Me.CheckBox5.AutoSize = True
        Me.CheckBox5.Location = New System.Drawing.Point(20, 163)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox5.TabIndex = 200
        Me.CheckBox5.UseVisualStyleBackColor = True
        '
        'rtbDesignPath_C4
        '
        Me.rtbDesignPath_C4.Location = New System.Drawing.Point(318, 160)
        Me.rtbDesignPath_C4.Name = "rtbDesignPath_C4"
        Me.rtbDesignPath_C4.ReadOnly = True
        Me.rtbDesignPath_C4.Size = New System.Drawing.Size(337, 19)
        Me.rtbDesignPath_C4.TabIndex = 0
        Me.rtbDesignPath_C4.TabStop = False
        Me.rtbDesignPath_C4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmbDocType_C3
        '
        Me.cmbDocType_C3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDocType_C3.FormattingEnabled = True
        Me.cmbDocType_C3.Location = New System.Drawing.Point(160, 120)
        Me.cmbDocType_C3.Name = "cmbDocType_C3"
        Me.cmbDocType_C3.Size = New System.Drawing.Size(152, 20)
        Me.cmbDocType_C3.TabIndex = 6
        '
        'cmbDocType_C2
        '
        Me.cmbDocType_C2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDocType_C2.FormattingEnabled = True
        Me.cmbDocType_C2.Location = New System.Drawing.Point(160, 81)
        Me.cmbDocType_C2.Name = "cmbDocType_C2"
        Me.cmbDocType_C2.Size = New System.Drawing.Size(152, 20)
        Me.cmbDocType_C2.TabIndex = 5
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label15.Location = New System.Drawing.Point(57, 119)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(95, 23)
        Me.Label15.TabIndex = 15
        Me.Label15.Text = "承諾書"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label16.Location = New System.Drawing.Point(57, 79)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(95, 23)
        Me.Label16.TabIndex = 19
        Me.Label16.Text = "重説"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CheckBox6
        '
        Me.CheckBox6.AutoSize = True
        Me.CheckBox6.Location = New System.Drawing.Point(20, 123)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox6.TabIndex = 14
        Me.CheckBox6.UseVisualStyleBackColor = True
        '
        'CheckBox7
        '
        Me.CheckBox7.AutoSize = True
        Me.CheckBox7.Location = New System.Drawing.Point(20, 83)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox7.TabIndex = 200
        Me.CheckBox7.UseVisualStyleBackColor = True
        '
        'rtbDesignPath_C3
        '
        Me.rtbDesignPath_C3.Location = New System.Drawing.Point(318, 120)
        Me.rtbDesignPath_C3.Name = "rtbDesignPath_C3"
        Me.rtbDesignPath_C3.ReadOnly = True
        Me.rtbDesignPath_C3.Size = New System.Drawing.Size(337, 19)
        Me.rtbDesignPath_C3.TabIndex = 0
        Me.rtbDesignPath_C3.TabStop = False
        Me.rtbDesignPath_C3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'rtbDesignPath_C2
        '
        Me.rtbDesignPath_C2.Location = New System.Drawing.Point(318, 80)
        Me.rtbDesignPath_C2.Name = "rtbDesignPath_C2"
        Me.rtbDesignPath_C2.ReadOnly = True
        Me.rtbDesignPath_C2.Size = New System.Drawing.Size(337, 19)
        Me.rtbDesignPath_C2.TabIndex = 0
        Me.rtbDesignPath_C2.TabStop = False
        Me.rtbDesignPath_C2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.Cyan
        Me.Label17.Location = New System.Drawing.Point(318, 11)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(420, 23)
        Me.Label17.TabIndex = 16
        Me.Label17.Text = "デザインファイル（xls形式）"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Cyan
        Me.Label18.Location = New System.Drawing.Point(158, 11)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(154, 23)
        Me.Label18.TabIndex = 15
        Me.Label18.Text = "種類"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Cyan
        Me.Label19.Location = New System.Drawing.Point(57, 12)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(95, 23)
        Me.Label19.TabIndex = 14
        Me.Label19.Text = "書類"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.Cyan
        Me.Label20.Location = New System.Drawing.Point(6, 12)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(45, 23)
        Me.Label20.TabIndex = 13
        Me.Label20.Text = "出力"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbDocType_C1
        '
        Me.cmbDocType_C1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDocType_C1.FormattingEnabled = True
        Me.cmbDocType_C1.Location = New System.Drawing.Point(160, 43)
        Me.cmbDocType_C1.Name = "cmbDocType_C1"
        Me.cmbDocType_C1.Size = New System.Drawing.Size(152, 20)
        Me.cmbDocType_C1.TabIndex = 4
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label21.Location = New System.Drawing.Point(57, 41)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(95, 23)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "契約書"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CheckBox8
        '
        Me.CheckBox8.AutoSize = True
        Me.CheckBox8.Location = New System.Drawing.Point(20, 46)
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox8.TabIndex = 200
        Me.CheckBox8.UseVisualStyleBackColor = True
        '
        'rtbDesignPath_C1
        '
        Me.rtbDesignPath_C1.Location = New System.Drawing.Point(318, 43)
        Me.rtbDesignPath_C1.Name = "rtbDesignPath_C1"
        Me.rtbDesignPath_C1.ReadOnly = True
        Me.rtbDesignPath_C1.Size = New System.Drawing.Size(337, 19)
        Me.rtbDesignPath_C1.TabIndex = 0
        Me.rtbDesignPath_C1.TabStop = False
        Me.rtbDesignPath_C1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeColumns = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.ColumnHeader
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(12, 322)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowTemplate.Height = 21
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(752, 103)
        Me.DataGridView1.TabIndex = 206
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(179, 282)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(183, 34)
        Me.Button1.TabIndex = 207
        Me.Button1.Text = "口座情報を反映させる場合はこちら"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'txtCustNo
        '
        Me.txtCustNo.InputText = Nothing
        Me.txtCustNo.Location = New System.Drawing.Point(467, 290)
        Me.txtCustNo.Name = "txtCustNo"
        Me.txtCustNo.PermitChars = New Char(-1) {}
        Me.txtCustNo.Size = New System.Drawing.Size(83, 19)
        Me.txtCustNo.TabIndex = 1
        '
        'txtEstNo
        '
        Me.txtEstNo.InputText = Nothing
        Me.txtEstNo.Location = New System.Drawing.Point(98, 290)
        Me.txtEstNo.Name = "txtEstNo"
        Me.txtEstNo.PermitChars = New Char(-1) {}
        Me.txtEstNo.Size = New System.Drawing.Size(75, 19)
        Me.txtEstNo.TabIndex = 0
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(779, 540)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.XlsReportCtrl1)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.ComboBox5)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtCustNo)
        Me.Controls.Add(Me.txtEstNo)
        Me.Controls.Add(Me.XlsxReportCtrl1)
        Me.Controls.Add(Me.btnOutXlsx)
        Me.Controls.Add(Me.btnPreView)
        Me.Controls.Add(Me.lblExcelInfo)
        Me.Controls.Add(Me.btnConSet)
        Me.Controls.Add(Me.lblVerName)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Main"
        Me.Text = "書類出力ソフト"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblVerName As System.Windows.Forms.Label
    Friend WithEvents btnConSet As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents rtbDesignPath_B1 As VALDAVEX.Windows.Forms.RLTextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbDocType_B1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents cmbDocType_B4 As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents rtbDesignPath_B4 As VALDAVEX.Windows.Forms.RLTextBox
    Friend WithEvents cmbDocType_B3 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDocType_B2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents rtbDesignPath_B3 As VALDAVEX.Windows.Forms.RLTextBox
    Friend WithEvents rtbDesignPath_B2 As VALDAVEX.Windows.Forms.RLTextBox
    Friend WithEvents lblExcelInfo As System.Windows.Forms.Label
    Friend WithEvents btnOutXlsx As System.Windows.Forms.Button
    Friend WithEvents btnPreView As System.Windows.Forms.Button
    Friend WithEvents XlsxReportCtrl1 As VBReport6.XlsxReportCtrl
    Friend WithEvents txtEstNo As MyTextBox
    Friend WithEvents txtCustNo As MyTextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents rbOutput_B4 As System.Windows.Forms.RadioButton
    Friend WithEvents rbOutput_B3 As System.Windows.Forms.RadioButton
    Friend WithEvents rbOutput_B2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbOutput_B1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ComboBox5 As System.Windows.Forms.ComboBox
    Friend WithEvents btnReference_B4 As System.Windows.Forms.Button
    Friend WithEvents btnReference_B3 As System.Windows.Forms.Button
    Friend WithEvents btnReference_B2 As System.Windows.Forms.Button
    Friend WithEvents btnReference_B1 As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents XlsReportCtrl1 As VBReport.XlsReportCtrl.XlsReportCtrl
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnReference_C4 As System.Windows.Forms.Button
    Friend WithEvents btnReference_C3 As System.Windows.Forms.Button
    Friend WithEvents btnReference_C2 As System.Windows.Forms.Button
    Friend WithEvents btnReference_C1 As System.Windows.Forms.Button
    Friend WithEvents rbOutput_C4 As System.Windows.Forms.RadioButton
    Friend WithEvents rbOutput_C3 As System.Windows.Forms.RadioButton
    Friend WithEvents rbOutput_C2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbOutput_C1 As System.Windows.Forms.RadioButton
    Friend WithEvents cmbDocType_C4 As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents rtbDesignPath_C4 As VALDAVEX.Windows.Forms.RLTextBox
    Friend WithEvents cmbDocType_C3 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDocType_C2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox7 As System.Windows.Forms.CheckBox
    Friend WithEvents rtbDesignPath_C3 As VALDAVEX.Windows.Forms.RLTextBox
    Friend WithEvents rtbDesignPath_C2 As VALDAVEX.Windows.Forms.RLTextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents cmbDocType_C1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents CheckBox8 As System.Windows.Forms.CheckBox
    Friend WithEvents rtbDesignPath_C1 As VALDAVEX.Windows.Forms.RLTextBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Button1 As System.Windows.Forms.Button

End Class
