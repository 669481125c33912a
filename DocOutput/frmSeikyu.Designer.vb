<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSeikyu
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
        Me.btnPreView = New System.Windows.Forms.Button()
        Me.gbxSetData = New System.Windows.Forms.GroupBox()
        Me.XlsxReportCtrl1 = New VBReport6.XlsxReportCtrl()
        Me.lblNyu = New System.Windows.Forms.Label()
        Me.lblUri = New System.Windows.Forms.Label()
        Me.lblZen = New System.Windows.Forms.Label()
        Me.lblAddress = New System.Windows.Forms.Label()
        Me.lblPost = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblUserNo = New System.Windows.Forms.Label()
        Me.TextNyu = New System.Windows.Forms.TextBox()
        Me.TextUri = New System.Windows.Forms.TextBox()
        Me.TextZen = New System.Windows.Forms.TextBox()
        Me.TextAddress = New System.Windows.Forms.TextBox()
        Me.TextPost = New System.Windows.Forms.TextBox()
        Me.TextName = New System.Windows.Forms.TextBox()
        Me.TextUserNo = New System.Windows.Forms.TextBox()
        Me.btnPreViewSetData = New System.Windows.Forms.Button()
        Me.btnOutXls = New System.Windows.Forms.Button()
        Me.btnOutPDF = New System.Windows.Forms.Button()
        Me.dlgSaveXls = New System.Windows.Forms.SaveFileDialog()
        Me.dlgSavePDF = New System.Windows.Forms.SaveFileDialog()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.gbxSetData.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnPreView
        '
        Me.btnPreView.Location = New System.Drawing.Point(16, 224)
        Me.btnPreView.Name = "btnPreView"
        Me.btnPreView.Size = New System.Drawing.Size(208, 32)
        Me.btnPreView.TabIndex = 0
        Me.btnPreView.Text = "1. デザインファイルをプレビュー"
        '
        'gbxSetData
        '
        Me.gbxSetData.Controls.Add(Me.XlsxReportCtrl1)
        Me.gbxSetData.Controls.Add(Me.lblNyu)
        Me.gbxSetData.Controls.Add(Me.lblUri)
        Me.gbxSetData.Controls.Add(Me.lblZen)
        Me.gbxSetData.Controls.Add(Me.lblAddress)
        Me.gbxSetData.Controls.Add(Me.lblPost)
        Me.gbxSetData.Controls.Add(Me.lblName)
        Me.gbxSetData.Controls.Add(Me.lblUserNo)
        Me.gbxSetData.Controls.Add(Me.TextNyu)
        Me.gbxSetData.Controls.Add(Me.TextUri)
        Me.gbxSetData.Controls.Add(Me.TextZen)
        Me.gbxSetData.Controls.Add(Me.TextAddress)
        Me.gbxSetData.Controls.Add(Me.TextPost)
        Me.gbxSetData.Controls.Add(Me.TextName)
        Me.gbxSetData.Controls.Add(Me.TextUserNo)
        Me.gbxSetData.Location = New System.Drawing.Point(16, 8)
        Me.gbxSetData.Name = "gbxSetData"
        Me.gbxSetData.Size = New System.Drawing.Size(432, 200)
        Me.gbxSetData.TabIndex = 2
        Me.gbxSetData.TabStop = False
        '
        'XlsxReportCtrl1
        '
        Me.XlsxReportCtrl1.BackColor = System.Drawing.SystemColors.Window
        Me.XlsxReportCtrl1.CtrlMode = VBReport6.xlCtrlMode.xlDebug
        Me.XlsxReportCtrl1.Location = New System.Drawing.Point(294, 159)
        Me.XlsxReportCtrl1.Name = "XlsxReportCtrl1"
        Me.XlsxReportCtrl1.Size = New System.Drawing.Size(126, 32)
        Me.XlsxReportCtrl1.TabIndex = 17
        Me.XlsxReportCtrl1.TempPath = ""
        '
        'lblNyu
        '
        Me.lblNyu.Location = New System.Drawing.Point(8, 168)
        Me.lblNyu.Name = "lblNyu"
        Me.lblNyu.Size = New System.Drawing.Size(104, 16)
        Me.lblNyu.TabIndex = 16
        Me.lblNyu.Text = "ご入金額"
        '
        'lblUri
        '
        Me.lblUri.Location = New System.Drawing.Point(8, 144)
        Me.lblUri.Name = "lblUri"
        Me.lblUri.Size = New System.Drawing.Size(100, 16)
        Me.lblUri.TabIndex = 15
        Me.lblUri.Text = "今月売上金額"
        '
        'lblZen
        '
        Me.lblZen.Location = New System.Drawing.Point(8, 120)
        Me.lblZen.Name = "lblZen"
        Me.lblZen.Size = New System.Drawing.Size(100, 16)
        Me.lblZen.TabIndex = 14
        Me.lblZen.Text = "前回ご請求額"
        '
        'lblAddress
        '
        Me.lblAddress.Location = New System.Drawing.Point(8, 96)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(100, 16)
        Me.lblAddress.TabIndex = 13
        Me.lblAddress.Text = "住所"
        '
        'lblPost
        '
        Me.lblPost.Location = New System.Drawing.Point(8, 72)
        Me.lblPost.Name = "lblPost"
        Me.lblPost.Size = New System.Drawing.Size(100, 16)
        Me.lblPost.TabIndex = 12
        Me.lblPost.Text = "〒"
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(8, 48)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(100, 16)
        Me.lblName.TabIndex = 11
        Me.lblName.Text = "請求先名"
        '
        'lblUserNo
        '
        Me.lblUserNo.Location = New System.Drawing.Point(8, 24)
        Me.lblUserNo.Name = "lblUserNo"
        Me.lblUserNo.Size = New System.Drawing.Size(100, 16)
        Me.lblUserNo.TabIndex = 10
        Me.lblUserNo.Text = "お客様コード№"
        '
        'TextNyu
        '
        Me.TextNyu.Location = New System.Drawing.Point(120, 168)
        Me.TextNyu.Name = "TextNyu"
        Me.TextNyu.Size = New System.Drawing.Size(104, 19)
        Me.TextNyu.TabIndex = 9
        Me.TextNyu.Text = "1000000"
        '
        'TextUri
        '
        Me.TextUri.Location = New System.Drawing.Point(120, 144)
        Me.TextUri.Name = "TextUri"
        Me.TextUri.Size = New System.Drawing.Size(104, 19)
        Me.TextUri.TabIndex = 8
        Me.TextUri.Text = "1200000"
        '
        'TextZen
        '
        Me.TextZen.Location = New System.Drawing.Point(120, 120)
        Me.TextZen.Name = "TextZen"
        Me.TextZen.Size = New System.Drawing.Size(104, 19)
        Me.TextZen.TabIndex = 7
        Me.TextZen.Text = "500000"
        '
        'TextAddress
        '
        Me.TextAddress.Location = New System.Drawing.Point(120, 96)
        Me.TextAddress.Name = "TextAddress"
        Me.TextAddress.Size = New System.Drawing.Size(304, 19)
        Me.TextAddress.TabIndex = 6
        Me.TextAddress.Text = "福井県那由他市久遠五丁目5132"
        '
        'TextPost
        '
        Me.TextPost.Location = New System.Drawing.Point(120, 72)
        Me.TextPost.Name = "TextPost"
        Me.TextPost.Size = New System.Drawing.Size(104, 19)
        Me.TextPost.TabIndex = 5
        Me.TextPost.Text = "9100001"
        '
        'TextName
        '
        Me.TextName.Location = New System.Drawing.Point(120, 48)
        Me.TextName.Name = "TextName"
        Me.TextName.Size = New System.Drawing.Size(304, 19)
        Me.TextName.TabIndex = 4
        Me.TextName.Text = "株式会社システム"
        '
        'TextUserNo
        '
        Me.TextUserNo.Location = New System.Drawing.Point(120, 24)
        Me.TextUserNo.Name = "TextUserNo"
        Me.TextUserNo.Size = New System.Drawing.Size(104, 19)
        Me.TextUserNo.TabIndex = 3
        Me.TextUserNo.Text = "A-00001-B"
        '
        'btnPreViewSetData
        '
        Me.btnPreViewSetData.Location = New System.Drawing.Point(16, 272)
        Me.btnPreViewSetData.Name = "btnPreViewSetData"
        Me.btnPreViewSetData.Size = New System.Drawing.Size(208, 32)
        Me.btnPreViewSetData.TabIndex = 2
        Me.btnPreViewSetData.Text = "2. 値を設定してプレビュー"
        '
        'btnOutXls
        '
        Me.btnOutXls.Location = New System.Drawing.Point(240, 224)
        Me.btnOutXls.Name = "btnOutXls"
        Me.btnOutXls.Size = New System.Drawing.Size(208, 32)
        Me.btnOutXls.TabIndex = 3
        Me.btnOutXls.Text = "3. 値を設定してExcelファイルに保存"
        '
        'btnOutPDF
        '
        Me.btnOutPDF.Location = New System.Drawing.Point(240, 272)
        Me.btnOutPDF.Name = "btnOutPDF"
        Me.btnOutPDF.Size = New System.Drawing.Size(208, 32)
        Me.btnOutPDF.TabIndex = 4
        Me.btnOutPDF.Text = "4. 値を設定してPDFファイルに保存"
        '
        'dlgSaveXls
        '
        Me.dlgSaveXls.FileName = "doc1"
        '
        'dlgSavePDF
        '
        Me.dlgSavePDF.FileName = "doc1"
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(16, 320)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(272, 16)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "※Excelのない環境では、3 のボタンが無効になります"
        '
        'frmSeikyu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(464, 350)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnOutPDF)
        Me.Controls.Add(Me.btnOutXls)
        Me.Controls.Add(Me.gbxSetData)
        Me.Controls.Add(Me.btnPreView)
        Me.Controls.Add(Me.btnPreViewSetData)
        Me.Name = "frmSeikyu"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "一番基本的なプログラム"
        Me.gbxSetData.ResumeLayout(False)
        Me.gbxSetData.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnPreView As System.Windows.Forms.Button
    Friend WithEvents TextNyu As System.Windows.Forms.TextBox
    Friend WithEvents TextUri As System.Windows.Forms.TextBox
    Friend WithEvents TextZen As System.Windows.Forms.TextBox
    Friend WithEvents TextAddress As System.Windows.Forms.TextBox
    Friend WithEvents TextPost As System.Windows.Forms.TextBox
    Friend WithEvents TextName As System.Windows.Forms.TextBox
    Friend WithEvents TextUserNo As System.Windows.Forms.TextBox
    Friend WithEvents btnPreViewSetData As System.Windows.Forms.Button
    Friend WithEvents gbxSetData As System.Windows.Forms.GroupBox
    Friend WithEvents lblNyu As System.Windows.Forms.Label
    Friend WithEvents lblUri As System.Windows.Forms.Label
    Friend WithEvents lblZen As System.Windows.Forms.Label
    Friend WithEvents lblAddress As System.Windows.Forms.Label
    Friend WithEvents lblPost As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblUserNo As System.Windows.Forms.Label
    Friend WithEvents btnOutXls As System.Windows.Forms.Button
    Friend WithEvents btnOutPDF As System.Windows.Forms.Button
    Friend WithEvents dlgSaveXls As System.Windows.Forms.SaveFileDialog
    Friend WithEvents dlgSavePDF As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents XlsxReportCtrl1 As VBReport6.XlsxReportCtrl

End Class
