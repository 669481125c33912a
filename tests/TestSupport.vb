Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Text
Imports System.Threading

' Logger, OleDbDataHelper and the program's controller keep shared state, so tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A one-message SMTP server on 127.0.0.1 that records the whole dialogue.
''' </summary>
Public Class SmtpListener
    Implements IDisposable

    Private ReadOnly _listener As New TcpListener(IPAddress.Loopback, 0)
    Private ReadOnly _transcript As New StringBuilder()
    Private ReadOnly _done As New ManualResetEvent(False)

    Public Sub New()
        _listener.Start()
        Dim worker As New Thread(AddressOf Serve)
        worker.IsBackground = True
        worker.Start()
    End Sub

    Public ReadOnly Property Port As Integer
        Get
            Return CType(_listener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    ''' <summary>The dialogue once a message has been accepted, or Nothing when none came.</summary>
    Public Function WaitForMessage(ByVal milliseconds As Integer) As String
        Return If(_done.WaitOne(milliseconds), _transcript.ToString(), Nothing)
    End Function

    Private Sub Serve()
        Try
            Using client As TcpClient = _listener.AcceptTcpClient(), stream As NetworkStream = client.GetStream()
                Dim reader As New StreamReader(stream, Encoding.ASCII)
                Dim writer As New StreamWriter(stream, Encoding.ASCII) With {.AutoFlush = True, .NewLine = vbCrLf}
                writer.WriteLine("220 localhost ready")
                Do
                    Dim line As String = reader.ReadLine()
                    If line Is Nothing Then Exit Do
                    _transcript.AppendLine(line)
                    Dim verb As String = line.Split(" "c)(0).ToUpperInvariant()
                    If verb = "DATA" Then
                        writer.WriteLine("354 go ahead")
                        Do
                            line = reader.ReadLine()
                            If line Is Nothing OrElse line = "." Then Exit Do
                            _transcript.AppendLine(line)
                        Loop
                        writer.WriteLine("250 accepted")
                        _done.Set()
                    ElseIf verb = "QUIT" Then
                        writer.WriteLine("221 bye")
                        Exit Do
                    Else
                        writer.WriteLine("250 ok")
                    End If
                Loop
            End Using
        Catch ex As Exception
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _listener.Stop()
    End Sub
End Class

''' <summary>
''' A fresh folder under the temp folder, removed afterwards.
''' </summary>
Public Class TempFolder
    Implements IDisposable

    Public ReadOnly Path As String = IO.Path.Combine(IO.Path.GetTempPath(), "docoutput-tests", Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Path)
    End Sub

    Public Function File(ByVal name As String) As String
        Return IO.Path.Combine(Path, name)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Directory.Delete(Path, True)
        Catch ex As IOException
        End Try
    End Sub
End Class

Public Module TestHelpers
    ''' <summary>Calls a protected or private instance method the way the framework would.</summary>
    Public Function CallMember(ByVal target As Object, ByVal name As String, ParamArray args As Object()) As Object
        Dim type As Type = target.GetType()
        Do
            Dim method As MethodInfo = type.GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.DeclaredOnly)
            If method IsNot Nothing Then Return method.Invoke(target, args)
            type = type.BaseType
        Loop
    End Function

    ''' <summary>Sends WM_CHAR for each character through the control's window procedure.</summary>
    Public Sub TypeChars(ByVal control As Windows.Forms.Control, ByVal text As String)
        For Each c As Char In text
            CallMember(control, "WndProc", Windows.Forms.Message.Create(control.Handle, &H102, New IntPtr(AscW(c)), IntPtr.Zero))
        Next
    End Sub
End Module

''' <summary>
''' An SQLite property database made from stubs/schema.sql, as the README tells users to make one.
''' </summary>
Public Module TestDatabase
    Public Const SERIES_RALVOVIK As String = "NLSBD2TT5E05GLC0QBS5"

    ''' <summary>The statements take the series of バージョンマスタ as the parameter @series.</summary>
    Public Function Create(ByVal file As String, ByVal series As String, ParamArray statements As String()) As String
        Dim schema As String = IO.File.ReadAllText(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(TestDatabase).Assembly.Location), "schema.sql"))
        Using cn As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & file)
            cn.Open()
            Using cmd As Mono.Data.Sqlite.SqliteCommand = cn.CreateCommand()
                cmd.CommandText = schema & String.Join(";" & vbLf, statements)
                cmd.Parameters.AddWithValue("@series", series)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        Return file
    End Function
End Module
