' Reads string values from an INI file through the Windows GetPrivateProfileString API. The path
' given to the constructor is kept and used for every lookup. The default indexed property lets
' callers write reader(section, key) or reader(section, key, fallback) to get a value.
Imports System.Runtime.InteropServices

Public Class clsIniFileRead

    '-------------------------------------------
    '  API関数の宣言
    '-------------------------------------------
    Private fileName As String
    <DllImport("KERNEL32.DLL", EntryPoint:="GetPrivateProfileString", CharSet:=CharSet.Auto)> _
    Shared Function GetPrivateProfileString(ByVal lpAppName As String, _
                                        ByVal lpKeyName As String, _
                                        ByVal lpDefault As String, _
                                        ByVal lpReturnedString As System.Text.StringBuilder, _
                                        ByVal nSize As Integer, _
                                        ByVal lpFileName As String) As Integer
    End Function

    <DllImport("KERNEL32.DLL", EntryPoint:="GetPrivateProfileInt", CharSet:=CharSet.Auto)> _
    Shared Function GetPrivateProfileInt(ByVal lpAppName As String, _
                                        ByVal lpKeyName As String, _
                                        ByVal nDefault As Integer, _
                                        ByVal lpFileName As String) As Integer
    End Function


    Public Sub New(ByRef fileName As String)
        Me.fileName = fileName
    End Sub

    ''' <summary>
    ''' Because this is the default property, it acts as the indexer. When the section or key is
    ''' absent, the API copies nDefault into the buffer, so the fallback, or an empty string, is
    ''' returned.
    ''' </summary>
    Default Public ReadOnly Property GetIniKeyString(ByVal lpAppName As String, _
                                            ByVal lpKeyName As String, Optional ByVal nDefault As String = "") As String
        Get
            Dim retString As System.Text.StringBuilder
            'バッファの確保
            retString = New System.Text.StringBuilder(255)

            GetPrivateProfileString(lpAppName, lpKeyName, nDefault, retString, retString.Capacity, fileName)
            'Nullまで取り出し
            GetIniKeyString = retString.ToString()


        End Get
    End Property


End Class
