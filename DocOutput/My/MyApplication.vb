' Handles application startup: it first ends this run if another process with the same name is
' running. Launched with no arguments and with the updater beside the executable, it starts the
' updater and then always exits. Otherwise it creates the shared Controller. The shutdown and
' next-instance handlers do nothing.
Imports System
Imports System.Reflection
Imports System.IO
Imports System.Diagnostics

Namespace My

Partial Friend Class MyApplication

    '*****************************************
    'アプリケーション共通処理コントローラ
    Public Controller As clsDocOutPutCommon

    ' 自動更新用パラメータ
    Private Const Updateexe As String = "Autoup.exe" ' 自動更新プログラム
    Private Const UpdateSite As String = "ralsano/docoutput/soft/" ' 自動更新サイトのサブディレクトリ

    '*****************************************
    ']コマンドライン引数の処理
    Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
        '多重起動のチェック
        If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
            ' The count includes the current process, so a single other process with the same name
            ' triggers the exit.
            Environment.Exit(0)
        End If

        ' 自動更新処理
        Dim strAssemblyName As String = Assembly.GetExecutingAssembly().Location
        Dim strDirPath As String = System.IO.Path.GetDirectoryName(strAssemblyName)

        ' Any command-line argument skips the update step and goes straight to creating
        ' Controller.
        If My.Application.CommandLineArgs.Count <= 0 AndAlso File.Exists(strDirPath & "\" & Updateexe) = True Then

            ' Only the major version is used: title "X" at version 2.3 gives "/ap:XVer.2".
            ' UpdateSite fills both /us and /up.
            Dim strCmd As String = String.Format("/cm:-c /ap:{0} /ex:{1} /us:{2} /up:{3}", _
                                    My.Application.Info.Title & "Ver." & My.Application.Info.Version.Major.ToString, _
                                    System.IO.Path.GetFileName(strAssemblyName), _
                                    UpdateSite, _
                                    UpdateSite)

            Dim ps As New ProcessStartInfo

            Try
                ps.FileName = strDirPath & "\" & Updateexe
                ps.Arguments = strCmd
                ps.WindowStyle = ProcessWindowStyle.Normal
                ps.ErrorDialog = True
                Process.Start(ps)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "更新エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                ps = Nothing
                ' This runs whether the start succeeded or threw, so this run never reaches the
                ' Controller creation.
                Environment.Exit(0)
            End Try

        End If

        'ビジネスロジック 帳票クラスのインスタンス生成
        My.Application.Controller = New clsDocOutPutCommon

    End Sub
    Private Sub MyApplication_Shutdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shutdown

    End Sub

    Private Sub MyApplication_StartupNextInstance(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance

    End Sub
End Class


End Namespace
