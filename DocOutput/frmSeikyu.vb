' Fills an invoice template workbook and previews it or saves it as Excel or PDF, all through the
' single XlsxReportCtrl1 control. Each button runs Start.File, Page.Begin on the template sheet,
' optional cell filling, Page.End, then output. SetData writes text boxes and derived amounts into
' marker cells; the save handlers close every started report with a file output or Out.Cancel.
Imports DocOutput.clsCodeSubstitute
Imports VBReport6

Public Class frmSeikyu

    '// 重要：ExcelReportCtrlを使用するためVBReportのインストールが必要です。
    '//       製品版または、評価版をお使いください。
    Private Sub frmSeikyu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '// デザインファイルのパス
        XlsxReportCtrl1.FileName = Application.StartupPath + "\請求書原本.xlsx"

        '// Excelのインストール確認(レジストリのチェック)
        If Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("Excel.Application") Is Nothing Then
            ' Without an Excel.Application registration, xlsx saving is turned off both on this
            ' form and in the preview window's save button; preview and PDF output stay available.
            btnOutXls.Enabled = False
            XlsxReportCtrl1.Option.ViewSaveButtonHide = True
        End If
    End Sub

    Private Sub btnPreView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreView.Click

        With XlsxReportCtrl1

            '// 開始
            .Start.File()

            '// ページ開始指定
            .Page.Begin("合計請求書", "1")

            '// ページ終了
            .Page.End()

            '// プレビュー
            .Out.PreView()
        End With
    End Sub

    ''' <summary>
    ''' SetDataEx writes no cells, so this preview differs from btnPreView only in its zoom option.
    ''' </summary>
    Private Sub btnPreViewSetData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreViewSetData.Click

        With XlsxReportCtrl1

            '// 開始
            .Start.File()

            '// ページ開始指定
            .Page.Begin("合計請求書", "1")

            '// データを設定する
            SetDataEx()

            '// ページ終了
            .Page.End()

            '// ズーム選択拡張を有効にする
            .Option.ViewZoom = xlViewZoom.xlViewZoomSelection

            '// プレビュー
            .Out.PreView()
        End With
    End Sub


    ''' <summary>
    ''' After Start.File the report stays open until Out.File or Out.Cancel, so each path below
    ''' (failed data, saved, or dialog cancelled) ends with one of them.
    ''' </summary>
    Private Sub btnOutXls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOutXls.Click

        With XlsxReportCtrl1

            '// 開始
            .Start.File()

            '// ページ開始指定
            .Page.Begin("合計請求書", "1")

            '// データを設定する
            Try
                SetData()
            Catch ex As Exception
                ' An amount that is empty or not a number stops here: the started report is
                ' cancelled and the user told.
                .Out.Cancel()
                MessageBox.Show("データを設定できませんでした。" & vbCrLf & ex.Message, "VB-Report 6.0 for .NET")
                Exit Sub
            End Try

            '// ページ終了
            .Page.End()

            '// ズーム選択拡張を有効にする
            .Option.ViewZoom = xlViewZoom.xlViewZoomSelection
        End With

        Dim reply As DialogResult

        '// ExcelReportCtrlは別途SaveFileDialogが必要となる
        With dlgSaveXls

            '// デフォルトのファイル名を設定
            .FileName = ""
            '// ファイルの種類
            .Filter = "Excel ファイル (*.xlsx)|*.xlsx"
            '// ダイアログ表示
            reply = .ShowDialog
            If reply = DialogResult.OK Then
                '// 出力
                XlsxReportCtrl1.Out.File(.FileName, xlVersion.xlv2007)
                MessageBox.Show("Excel ファイルに保存しました。", "VB-Report 6.0 for .NET")
            Else
                '// キャンセル処理
                XlsxReportCtrl1.Out.Cancel()
                MessageBox.Show("キャンセルしました。", "VB-Report 6.0 for .NET")
            End If
        End With

    End Sub


    ''' <summary>
    ''' Same sequence as the Excel save but output through Out.PDF; this button is not disabled by
    ''' the Excel check at load.
    ''' </summary>
    Private Sub btnOutPDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOutPDF.Click

        With XlsxReportCtrl1

            '// 開始
            .Start.File()

            '// ページ開始指定
            .Page.Begin("合計請求書", "1")

            '// データを設定する
            Try
                SetData()
            Catch ex As Exception
                ' An amount that is empty or not a number stops here: the started report is
                ' cancelled and the user told.
                .Out.Cancel()
                MessageBox.Show("データを設定できませんでした。" & vbCrLf & ex.Message, "VB-Report 6.0 for .NET")
                Exit Sub
            End Try

            '// ページ終了
            .Page.End()

            '// ズーム選択拡張を有効にする
            .Option.ViewZoom = xlViewZoom.xlViewZoomSelection
        End With

        Dim reply As DialogResult

        '// ExcelReportCtrlは別途SaveFileDialogが必要となる
        With dlgSavePDF

            '// デフォルトのファイル名を設定
            .FileName = ""
            '// ファイルの種類
            .Filter = "PDF ファイル (*.pdf)|*.pdf"
            '// ダイアログ表示
            reply = .ShowDialog
            If reply = DialogResult.OK Then
                '// 出力
                XlsxReportCtrl1.Out.PDF(.FileName)
                MessageBox.Show("PDF ファイルに保存しました。", "VB-Report 6.0 for .NET")
            Else
                '// キャンセル処理
                XlsxReportCtrl1.Out.Cancel()
                MessageBox.Show("キャンセルしました。", "VB-Report 6.0 for .NET")
            End If
        End With

    End Sub

    '// 通常の方法でデータを設定する
    Private Sub SetData()
        ' Must run between Page.Begin and Page.End; each cell is addressed by a marker name placed
        ' in the template sheet.
        With XlsxReportCtrl1

            .Cell("**POST").Value = TextPost.Text               '// 〒
            .Cell("**ADDRESS").Value = TextAddress.Text         '// 住所
            .Cell("**NAME").Value = TextName.Text               '// 名前
            .Cell("**USERNO").Value = TextUserNo.Text           '// データNo
            .Cell("**DATE").Value = DateTime.Now                '// 作成日付
            ' Fixed value written on every invoice, independent of the form's inputs.
            .Cell("**NO").Value = 2511                          '// 届出No.
            ' CInt throws on empty or non-numeric text, which the callers catch; CInt rounds
            ' "12.5" to 12 while Convert.ToInt32 on the next lines throws on it.
            .Cell("**ZEN").Value = CInt(TextZen.Text)           '// 前回請求書
            .Cell("**NYU").Value = CInt(TextNyu.Text)           '// 入金額
            ' Carry-over is previous invoice minus payment, e.g. 10000 - 3000 = 7000; a result
            ' below zero is written as is.
            .Cell("**KURI").Value = Convert.ToInt32(TextZen.Text) - Convert.ToInt32(TextNyu.Text)           '// 繰越額
            .Cell("**URI").Value = CInt(TextUri.Text)           '// 今月の売り上げ
            ' Integer times 0.05 gives a Double that is not rounded, e.g. 12345 gives 617.25.
            .Cell("**ZEI").Value = Convert.ToInt32(TextUri.Text) * 0.05           '// 消費税
            ' Carry-over plus sales times 1.05, i.e. KURI + URI + ZEI: 7000 + 12345 * 1.05 =
            ' 19962.25.
            .Cell("**TOTAL").Value = (Convert.ToInt32(TextZen.Text) - Convert.ToInt32(TextNyu.Text)) + Convert.ToInt32(TextUri.Text) * 1.05           '// 合計
            .Cell("**BIKO").Value = "お支払いは20日までにお願いします。"                          '// 備考
            .Page.Attr.Center = xlPageCenter.xlPageCenterBoth '// 印刷ページ設定

        End With
    End Sub
    ''' <summary>
    ''' Creates a clsCodeSubstitute and releases it without writing any cell, so pages built with it
    ''' contain only template content.
    ''' </summary>
    Private Sub SetDataEx()

        Dim clsCode As clsCodeSubstitute = New clsCodeSubstitute

        clsCode = Nothing

    End Sub

End Class
