' Settings dialog where the user picks a database file for each of the two software modes (賃貸 and
' 売買) and saves the paths. Load sets the mode combo box from the controller, and its change
' handler then shows the matching group box. Load next fills both path boxes from the controller's
' stored paths. The browse buttons share one handler that accepts a file only if the controller's
' connection check passes. OK copies both boxes back to the controller and writes the
' configuration before closing, while Cancel closes without saving.
Option Strict On
Option Explicit On

Imports VALDAVEX.Utilities

Partial Public Class fConSet

    ''' <summary>
    ''' Serves both browse buttons by checking the sender's name. For example, clicking btnRefBaibai
    ''' gives the filter B*ProDB.mdb;B*SimDB.mdb and writes the result to RlTextBox2.
    ''' </summary>
    Private Sub btnRefTintai_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles btnRefTintai.Click, btnRefBaibai.Click
        Dim edtion As clsDocOutPutCommon.EnumSoftMode = clsDocOutPutCommon.EnumSoftMode.賃貸
        Dim BaseDB As String = String.Empty
        Dim textBox As VALDAVEX.Windows.Forms.RLTextBox = Nothing
        With OpenFileDialog1
            .FileName = ""
            If CType(sender, Button).Name = "btnRefTintai" Then
                .Filter = "＠dream賃貸版データベース (*.mdb)|C*ProDB.mdb;C*SimDB.mdb"
                edtion = clsDocOutPutCommon.EnumSoftMode.賃貸
                textBox = RlTextBox1
            Else
                .Filter = "＠dream売買版データベース (*.mdb)|B*ProDB.mdb;B*SimDB.mdb"
                edtion = clsDocOutPutCommon.EnumSoftMode.売買
                textBox = RlTextBox2
            End If
            ' Opens in the folder of the path already shown, or in the startup folder when the box
            ' is empty.
            If textBox.Text <> String.Empty Then
                .InitialDirectory = System.IO.Path.GetDirectoryName(textBox.Text)
            Else
                .InitialDirectory = Application.StartupPath
            End If

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                Cursor = Cursors.WaitCursor
                If TryDBConnectCheck(edtion, .FileName, BaseDB) Then
                    textBox.Text = .FileName
                    ' Sets the modified flag explicitly, because the path was assigned in code
                    ' rather than typed.
                    textBox.Modified = True
                Else
                    MessageBox.Show("データベースの接続に失敗しました", "接続エラー", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                Cursor = Cursors.Default
            End If

        End With
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The result is set before saving. If WriteSet throws, the exception leaves this handler
        ' and Close is never reached.
        DialogResult = Windows.Forms.DialogResult.OK
        WriteSet()
        Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub


    Private Sub ConSetForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The mode selector is shown only when the controller's first-run flag is set.
        ComboBox5.Visible = My.Application.Controller.blnFirstFlag
        ' Setting SelectedIndex raises SelectedIndexChanged, which sets SoftMode and shows the matching
        ' group.
        ComboBox5.SelectedIndex = CType(My.Application.Controller.SoftMode, Integer)
        ' Runs after the mode is applied, so both path boxes are filled whichever group box is
        ' visible.
        DataInit()
    End Sub

    Private Function TryDBConnectCheck(ByVal edtion As clsDocOutPutCommon.EnumSoftMode, _
                                        ByVal FilePass As String, ByVal report As String) As Boolean
        ' An empty path fails at once, without asking the controller to connect.
        If FilePass = String.Empty Then
            Return False
        End If
        report = String.Empty

        Return My.Application.Controller.DBConnectCheck(edtion, FilePass, report)

    End Function

    ''' <summary>
    ''' Only 賃貸 and 売買 change visibility; any other mode leaves both group boxes as they were.
    ''' </summary>
    Private Sub ControlInit()
        Select Case My.Application.Controller.SoftMode
            Case clsDocOutPutCommon.EnumSoftMode.賃貸
                GroupBox1.Visible = True
                GroupBox2.Visible = False

            Case clsDocOutPutCommon.EnumSoftMode.売買
                GroupBox1.Visible = False
                GroupBox2.Visible = True
        End Select
    End Sub

    Private Sub DataInit()
        With My.Application.Controller
            RlTextBox1.Text = .ChintaiDBPass
            RlTextBox2.Text = .BaibaiDBPass
        End With

    End Sub

    Private Sub WriteSet()
        With My.Application.Controller
            .ChintaiDBPass = RlTextBox1.Text
            .BaibaiDBPass = RlTextBox2.Text

        End With

        Try
            My.Application.Controller.WriteConfigration()

        Catch ex As Exception
            ' Logs the failure and rethrows it, so btnOK_Click does not close the dialog.
            Logger.WarnOut("[" & Me.Name & "][WriteSet->Catch]", ex)
            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Compares only the path for the current mode with the trimmed box text. For example, with
    ''' mode 売買, stored "C:\a.mdb" and box " C:\b.mdb ", it returns OK.
    ''' </summary>
    Private Function CheckSetting() As DialogResult
        With My.Application.Controller
            If .SoftMode = clsDocOutPutCommon.EnumSoftMode.賃貸 And .ChintaiDBPass <> Trim(RlTextBox1.Text) Then
                Return Windows.Forms.DialogResult.OK
            End If

            If .SoftMode = clsDocOutPutCommon.EnumSoftMode.売買 And .BaibaiDBPass <> Trim(RlTextBox2.Text) Then
                Return Windows.Forms.DialogResult.OK
            End If
        End With
        Return Windows.Forms.DialogResult.Cancel
    End Function


    Private Sub ComboBox5_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox5.SelectedIndexChanged
        ' The combo box index is cast straight to the enum, so the item order must match the
        ' enum's values.
        My.Application.Controller.SoftMode = CType(ComboBox5.SelectedIndex, clsDocOutPutCommon.EnumSoftMode)

        ControlInit()

    End Sub
End Class
