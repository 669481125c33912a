' Reads and writes single setting values in an XML file, addressing each one by an XPath built
' from the root element name plus XPathQuery. Open loads the document once, either from the
' constructor that takes a file name or lazily on the first read or write, and keeps it in
' _xmlDocument until Close drops it. Reads go through GetValue, where a missing node surfaces as a
' NullReferenceException that the typed getters turn into the default value. Writes go through
' SetValue, which can build the missing path with CreateMissingNode and saves the whole file after
' each change.
Imports System.Xml
Imports System.IO

Public Class XMLProfile
	Implements IDisposable
		' ファイル名
		Protected _filePath As String = String.Empty
		'ノードPath
		Protected _xpathQuery As String = String.Empty
		' ルートノード
		Protected _xmlRoot As String = String.Empty
		' 使用中ＫＭＬオブジェクト
		Protected _xmlDocument As XmlDocument = Nothing
		' ファイル読込例外有効
		Protected _allowFileException As Boolean = False
		' 読込ノード/書込ノード例外有効
		Protected _allowNodeException As Boolean = False
		' エンコード？
		Protected _encoding As String = "UTF-8"

        Public Sub Dispose() Implements IDisposable.Dispose
            Call Finalize()
        End Sub
#Region "Constructors"

        Public Sub New()
		End Sub


		Public Sub New(ByVal FileName As String, ByVal Root As String, Optional ByVal Encoding As String = "UTF-8")
			_filePath = FileName
			_xmlRoot = Root
			_encoding = Encoding
            ' In a new instance _xmlDocument is always Nothing here, so this constructor always
            ' loads at once and needs non-empty FileName and Root.
            If _xmlDocument Is Nothing Then
                Call Open()
            End If
		End Sub

#End Region

#Region "Properties"

		''' <summary>
		''' 設定読込を行っているXmlDocumentオブジェクト
		''' </summary>
		Public ReadOnly Property XmlDocument() As XmlDocument
			Get
				Return _xmlDocument
			End Get
		End Property

		''' <summary>
		''' 使用設定ファイル名
		''' </summary>
        Public Property FileName() As String
            Get
                Return _filePath
            End Get
            Set(ByVal value As String)
                _filePath = value
            End Set
        End Property

        ''' <summary>
        ''' OLE用UD設定ファイルのXMLルートタグ名称
        ''' </summary>
        Public Property XmlRoot() As String
            Get
                Return _xmlRoot
            End Get
            Set(ByVal value As String)
                _xmlRoot = value
            End Set
        End Property

		''' <summary>
		''' 読込/書込ノードのXPathクエリ文字列
		''' </summary>
		Public Property XPathQuery() As String
			Get
				' The query is relative to the root: with XmlRoot "Settings" and XPathQuery
				' "Db/Server", the node selected is "Settings/Db/Server".
				Return _xpathQuery
			End Get
			Set(ByVal value As String)
				_xpathQuery = value
			End Set
		End Property

		''' <summary>
		''' ファイル読込例外を許可する
		''' </summary>
		Public Property AllowFileNotFound() As Boolean
			Get
				' True makes Open rethrow FileNotFoundException and DirectoryNotFoundException;
				' False, the default, substitutes a document holding only the root element.
				Return _allowFileException
			End Get
			Set(ByVal value As Boolean)
				_allowFileException = value
			End Set
		End Property

		''' <summary>
		''' 読込/書込ノードのヌル参照例外を許可する
		''' </summary>
		Public Property AllowNodeNullReference() As Boolean
			Get
				' True makes the getters rethrow a missing-node NullReferenceException and makes
				' SetValue throw instead of creating the node; False returns defaults and creates
				' nodes.
				Return _allowNodeException
			End Get
			Set(ByVal value As Boolean)
				_allowNodeException = value
			End Set
		End Property

		''' <summary>
		''' OLE用UD設定ファイルの出力文字エンコード設定
		''' </summary>
		Public Property Encoding() As String
			Get
				' Written into the XML declaration only when Open has to build a new document; a
				' loaded file keeps its own declaration.
				Return _encoding
			End Get
			Set(ByVal value As String)
				_encoding = value
			End Set
		End Property

#End Region


#Region "Functions"

		''' <summary>
		''' 文字列型として設定を読み込む
		''' </summary>
		Public Function GetString(ByVal DefaultValue As String) As String
			Try
                Return GetValue()
            Catch ex As NullReferenceException
                ' GetValue reports a missing node as a NullReferenceException, so this branch is
                ' the case of an absent setting.
                If _allowNodeException = False Then
                    Return DefaultValue
                Else
                    Throw ex
                End If
            Catch ex As Exception
                Throw ex
            End Try

		End Function

		''' <summary>
		''' 整数型として設定を読み込む
		''' </summary>
		Public Function GetInteger(ByVal DefaultValue As Integer) As Integer
			Dim out As Integer
			Try
				' Text that is not an Integer, e.g. "12a" or "", also gives DefaultValue, whereas
				' an absent node follows the _allowNodeException rule.
				If Integer.TryParse(GetValue(), out) Then
					Return out
				Else
					Return DefaultValue
				End If

            Catch ex As NullReferenceException
                If _allowNodeException = False Then
                    Return DefaultValue
                Else
                    Throw ex
                End If
            Catch ex As Exception
                Throw ex
            End Try

		End Function

		''' <summary>
		''' bool型として設定を読み込む
		''' </summary>
		Public Function GetBoolean(ByVal DefaultValue As Boolean) As Boolean
			Try
				' The comparison ignores case, so "true", "Yes" and "1" give True. Any other text,
				' e.g. "0" or "on", leaves the function without a Return and yields False, not
				' DefaultValue; DefaultValue applies only to an absent node.
				Dim buff As String = GetValue().ToUpper()
				If buff = "TRUE" OrElse buff = "1" OrElse buff = "YES" Then
					Return True
                End If
            Catch ex As NullReferenceException
                If _allowNodeException = False Then
                    Return DefaultValue
                Else
                    Throw ex
                End If
            Catch ex As Exception
                Throw ex
            End Try

		End Function

		''' <summary>
		''' 設定文字列データをUD設定ファイルに書き込む
		''' </summary>
		Public Sub SetString(ByVal Value As String)
			Call SetValue(Value)
		End Sub

		''' <summary>
		''' 設定数値をUD設定ファイルに書き込む
		''' </summary>
		Public Sub SetInteger(ByVal Value As Integer)
			Call SetValue(Value.ToString())

		End Sub

		''' <summary>
		''' UD設定ファイルをオープンする
		''' </summary>
		Public Sub Open()
			' Only FileName and XmlRoot are checked, because XPathQuery is not needed to load.
			If _filePath.Length <= 0 OrElse _xmlRoot.Length <= 0 Then
				Throw New ArgumentOutOfRangeException("パラメータが不正です。")
            End If

            _xmlDocument = New XmlDocument()
            ' With no resolver, DTDs and external entities referenced by the file are not fetched.
            _xmlDocument.XmlResolver = Nothing
			Try
                _xmlDocument.Load(_filePath)
            Catch ex As FileNotFoundException
                ' The substitute document exists only in memory until the first SetValue saves it
                ' to _filePath.
                If _allowFileException = False Then
                    Call CreateXml(_xmlDocument, _xmlRoot, _encoding)
                Else
                    Throw ex
                End If
            Catch ex As DirectoryNotFoundException
                If _allowFileException = False Then
                    Call CreateXml(_xmlDocument, _xmlRoot, _encoding)
                Else
                    Throw ex
                End If
            Catch ex As Exception
                Throw ex
            End Try

        End Sub
        Protected Sub CreateXml(ByRef xmldoc As XmlDocument, ByVal rootName As String, ByVal encoding As String)
            ' LoadXml replaces whatever the document held, e.g. rootName "Settings" gives
            ' <Settings></Settings>; the declaration with standalone="yes" is then placed before
            ' that element.
            xmldoc.LoadXml("<" & rootName & "></" & rootName & ">")
            Dim xmlele As XmlElement = xmldoc.DocumentElement
            Dim xmldec As XmlDeclaration = xmldoc.CreateXmlDeclaration("1.0", encoding, "yes")
            xmldoc.InsertBefore(xmldec, xmlele)
        End Sub

		''' <summary>
		''' UD設定ファイルをクローズする
		''' </summary>
		Public Sub Close()
			' Once this is Nothing, the next read or write calls Open again and rereads the file
			' from disk.
			_xmlDocument = Nothing
		End Sub

		''' <summary>
		''' UD設定ファイルを開き、設定データのデシリアライズを行う
		''' </summary>
		''' <returns></returns>
		Protected Function GetValue() As String
			' All three settings must be non-empty, and the document is opened lazily if Close was
			' called or nothing has been loaded yet.
			If _filePath.Length <= 0 OrElse _xpathQuery.Length <= 0 OrElse _xmlRoot.Length <= 0 Then
				Throw New ArgumentOutOfRangeException("パラメータが不正です。")
			End If

            If _xmlDocument Is Nothing Then
                Call Open()
            End If

            Dim xmlnode As XmlNode
			Try
				' The path is evaluated from the document node, so XmlRoot must match the document
				' element's name. When nothing matches, SelectSingleNode returns Nothing and the
				' next line throws the NullReferenceException the getters handle.
				xmlnode = _xmlDocument.SelectSingleNode((_xmlRoot & "/") & _xpathQuery)
                Console.WriteLine("{0} => {1}", xmlnode.LocalName, xmlnode.InnerText)
                Return xmlnode.InnerText
            Catch ex As Exception
                Throw ex
            End Try
        End Function

		''' <summary>
		''' UD設定ファイルを開き、デシリアライズを行った設定データを更新する
		''' </summary>
		Protected Function SetValue(ByVal Value As String) As Boolean
			If _filePath.Length <= 0 OrElse _xpathQuery.Length <= 0 OrElse _xmlRoot.Length <= 0 Then
				Throw New ArgumentOutOfRangeException("パラメータが不正です。")
			End If

            If _xmlDocument Is Nothing Then
                Call Open()
            End If

            Dim xmlnode As XmlNode

            Try
                xmlnode = _xmlDocument.SelectSingleNode((_xmlRoot & "/") & _xpathQuery)
                ' A missing node is created along the whole path, unless _allowNodeException is
                ' True, in which case the same exception the getters see is raised.
                If xmlnode Is Nothing Then
                    If Not _allowNodeException Then
                        xmlnode = CreateMissingNode(_xmlRoot, _xpathQuery)
                    Else
                        Throw New NullReferenceException()
                    End If
                End If

                Console.WriteLine("{0} => {1}", xmlnode.LocalName, xmlnode.InnerText)
                xmlnode.InnerText = Value
                ' Every write saves the entire document, so writing three settings in a row saves
                ' the file three times.
                _xmlDocument.Save(_filePath)
            Catch ex As Exception
                Throw ex
            End Try

        End Function

        ''' <summary>
        ''' XMLノードを生成
        ''' </summary>
        ''' <param name="Root"></param>
        ''' <param name="xPath"></param>
        ''' <returns></returns>
        Protected Function CreateMissingNode(ByVal Root As String, ByVal xPath As String) As XmlNode
            ' Backslashes count as separators here. With Root "Settings" and xPath "Db\Server",
            ' the loop walks "Settings", "Settings/Db" and "Settings/Db/Server", adds each missing
            ' element under the previous one, and returns the Server element.
            Dim target As String = Root & "/" & xPath.Replace("\", "/")

            Dim sb As String = String.Empty
            Dim parentnode As XmlNode = _xmlDocument.SelectSingleNode(_xmlRoot)
            Dim creatednode As XmlNode = Nothing
            For Each nodepath As String In target.Split("/"c)
                sb &= nodepath
                creatednode = _xmlDocument.SelectSingleNode(sb)
                If creatednode Is Nothing Then
                    ' A segment starting with @, e.g. "@name", becomes an empty attribute on the
                    ' current parent rather than an element.
                    If nodepath.IndexOf("@"c) = 0 Then
                        parentnode.Attributes.Append(_xmlDocument.CreateAttribute(nodepath.Substring(1)))
                    Else
                        ' The child is appended by rewriting the parent's InnerXml, which
                        ' re-parses all of its content and replaces the existing child node
                        ' objects.
                        parentnode.InnerXml = String.Concat(parentnode.InnerXml, "<", nodepath, "></", nodepath, ">")
                    End If
                End If

                ' Re-selecting after each step finds the node just created, because the InnerXml
                ' rewrite leaves no direct reference to it.
                parentnode = _xmlDocument.SelectSingleNode(sb)
                sb &= "/"
            Next

            Return parentnode
        End Function

#End Region


    End Class
