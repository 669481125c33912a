' Builds, checks, moves, renames, copies and deletes a property's image, movie, browse page, floor
' plan and draw files under one application folder. Each path joins four parts: ApplicationPath, a
' folder name set by EditionType, a folder picked from the image index, category, public flag and
' member, and a file name made of the type symbol, identity and index. ApplicationPath must be
' assigned before any path method is called. The constructor sets EditionType, so the folder names
' exist from the start. SelectImageIndex and SelectImageName convert between an image name and its
' index, and GetCode packs the existence of all 28 indices into a string of zeros and ones. Move
' and Rename relocate files and then patch the draw file's entries and a browse page's movie
' reference so they follow.
Option Strict On
Option Explicit On

Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports VALDAVEX.Utilities

''' <summary>
''' Holds a property's image settings before (old) and after (new) a change. Each pubs and files
''' array has MaxCount slots, one per image index, which is the length the bulk methods of
''' ImageFilesOperator read from their per-index Boolean arrays.
''' </summary>
Public Structure StrImagesState
  Public Identity As Integer
  Public newSyubetu As Integer
  Public newBunrui As Integer
  Public newMember As Integer
  Public newPubs() As Boolean
  Public newFiles() As String
  Public oldSyubetu As Integer
  Public oldBunrui As Integer
  Public oldMember As Integer
  Public oldPubs() As Boolean
  Public oldFiles() As String

  ''' <summary>
  ''' Starts every number field at -1 and allocates all four arrays with MaxCount slots, so the
  ''' flags begin False and the file names begin as Nothing.
  ''' </summary>
  Public Sub New(id As Integer)
    Me.Identity = id
    Me.newSyubetu = -1
    Me.newBunrui = -1
    Me.newMember = -1
    Me.newPubs = New Boolean(ImageFilesOperator.MaxCount - 1) {}
    Me.newFiles = New String(ImageFilesOperator.MaxCount - 1) {}
    Me.oldSyubetu = -1
    Me.oldBunrui = -1
    Me.oldMember = -1
    Me.oldPubs = New Boolean(ImageFilesOperator.MaxCount - 1) {}
    Me.oldFiles = New String(ImageFilesOperator.MaxCount - 1) {}
  End Sub

  ''' <summary>
  ''' Resets the numbers to -1, Identity included, and drops the arrays. Because this is a
  ''' structure, the reset affects only the variable it is called through; copies made earlier by
  ''' assignment keep their arrays.
  ''' </summary>
  Public Sub Dispose()
    Me.Identity = -1
    Me.newSyubetu = -1
    Me.newBunrui = -1
    Me.newMember = -1
    Me.newPubs = Nothing
    Me.newFiles = Nothing
    Me.oldSyubetu = -1
    Me.oldBunrui = -1
    Me.oldMember = -1
    Me.oldPubs = Nothing
    Me.oldFiles = Nothing
  End Sub
End Structure

Public Class ImageFilesOperator

#Region "フィールド定数"
  ''' <summary>フィールドの最大数</summary>
  Public Const MaxCount As Integer = 28
#End Region

#Region "フィールドメンバ"
  ''' <summary>
  ''' Folder names relative to ApplicationPath, each ending in a backslash. They stay empty until
  ''' EditionType is assigned, which the constructor does.
  ''' </summary>
  Private _drawFolderPath As String = String.Empty
  Private _htmlFolderPath As String = String.Empty
  Private _jpegFolderPath As String = String.Empty
  Private _iconFolderPath As String = String.Empty
  Private _tempFolderPath As String = String.Empty
  Private _planFolderPath As String = String.Empty
  Private _memberFolderPath As String = String.Empty
  ''' <summary>
  ''' Starts as rental, but the constructor overwrites it through the property so that the folder
  ''' fields get filled.
  ''' </summary>
  Private _editionType As BusinessEnumConstants.EnumEditionType = BusinessEnumConstants.EnumEditionType.賃貸
  ''' <summary>
  ''' Root for every path built here. It is stored with a trailing backslash, so folder names can be
  ''' appended directly.
  ''' </summary>
  Private _applicationPath As String = String.Empty
#End Region

#Region "プロパティ"
  Public Property EditionType() As BusinessEnumConstants.EnumEditionType
    Get
      Return _editionType
    End Get
    Set(ByVal value As BusinessEnumConstants.EnumEditionType)
      _editionType = value

      ' Every assignment rebuilds all folder names, so changing the edition later changes where
      ' every path method looks.
      _htmlFolderPath = "html\"
      ' The member folder sits below the html folder.
      _memberFolderPath = _htmlFolderPath & "\kaiin\"
      _jpegFolderPath = "jpeg\"
      _drawFolderPath = "draw\"
      _planFolderPath = "plan\"
      _iconFolderPath = "icon\"
      _tempFolderPath = "temp\"

      ' The sale edition uses the same layout with a B_ prefix, e.g. html\ becomes B_html\ and
      ' jpeg\ becomes B_jpeg\.
      If (value = BusinessEnumConstants.EnumEditionType.売買) Then
        _htmlFolderPath = "B_" & _htmlFolderPath
        _memberFolderPath = "B_" & _memberFolderPath
        _jpegFolderPath = "B_" & _jpegFolderPath
        _drawFolderPath = "B_" & _drawFolderPath
        _planFolderPath = "B_" & _planFolderPath
        _iconFolderPath = "B_" & _iconFolderPath
        _tempFolderPath = "B_" & _tempFolderPath
      End If

    End Set
  End Property

  Public Property ApplicationPath() As String
    Get
      Return _applicationPath
    End Get
    Set(ByVal value As String)
      ' A missing trailing backslash is added, so C:\data and C:\data\ both store C:\data\. The
      ' value must not be Nothing, since EndsWith is called on it.
      _applicationPath = value & IIf(Not value.EndsWith("\"), "\", "").ToString

      ' Read-only flags are cleared across the whole tree when the path is set, so later
      ' File.Delete, File.Move and overwriting File.Copy calls do not fail on read-only entries.
      ' The check uses the raw value, before the backslash is added.
      If value <> String.Empty AndAlso Directory.Exists(value) Then
        Dim di As New DirectoryInfo(value)
        RemoveReadonlyAttribute(di)
      End If
    End Set
  End Property

#End Region

#Region "コンストラクタ"
  '''-----------------------------------------------------------------
  ''' <summary>
  ''' コンストラクタ
  ''' </summary>
  '''-----------------------------------------------------------------
  Public Sub New(ByVal edition As BusinessEnumConstants.EnumEditionType)
    MyBase.New()
    ' Goes through the property rather than the field so that the folder names are built.
    Me.EditionType = edition
  End Sub
#End Region

#Region "ファイル名取得メソッド"
  ''' <summary>
  ''' 物件画像ファイル名を取得します
  ''' </summary>
  ''' <param name="identity">物件識別情報</param>
  ''' <param name="syubetu">物件種別</param>
  ''' <param name="imgname">取得するイメージ名称</param>
  ''' <returns>取得した物件画像ファイル名称</returns>
  Public Function GetImageFile(ByVal identity As Integer, ByVal syubetu As Integer, ByVal imgname As String) As String
    ' The symbol is always taken for the sale edition, whatever EditionType is, so file names do
    ' not depend on the edition; only the folders do.
    Dim kind As String = BusinessConverter.ToSymbolString(syubetu, BusinessEnumConstants.EnumEditionType.売買)
    Dim index As Integer = Me.SelectImageIndex(imgname)
    ' For identity 123 and 写真1 (index 4) this gives the symbol followed by 123p4.jpg. An unknown
    ' name yields index -1 and a name ending in p-1.jpg.
    Return String.Concat(kind, identity.ToString, "p", index.ToString, ".jpg")
  End Function

  ''' <summary>
  ''' 物件画像ファイルパスを取得します
  ''' </summary>
  ''' <param name="identity">物件識別情報</param>
  ''' <param name="syubetu">物件種別</param>
  ''' <param name="imgname">取得するイメージ名称</param>
  ''' <returns>取得した物件画像ファイル名称</returns>
  Public Function GetImagePath(ByVal identity As Integer, ByVal syubetu As Integer, ByVal imgname As String, ByVal bunrui As Integer, ByVal pubs As Boolean, ByVal member As Integer, Optional ByVal pathOnly As Boolean = False) As String

    ' Stops a relative path from being built before ApplicationPath has been assigned.
    If _applicationPath = String.Empty Then
      Throw New ApplicationException("アプリケーションパスが設定されていません")
    End If

    Dim index As Integer = Me.SelectImageIndex(imgname)
    ' The folder depends on the index, category, public flag and member, so the same image changes
    ' folder when those change; SelectFolderPath holds the rule.
    Dim folder As String = Me.SelectFolderPath(index, bunrui, pubs, member)

    ' Each index has its own subfolder. Example: with ApplicationPath C:\data\, rental edition,
    ' 写真1, category 0, public and member 0, the folder is C:\data\html\4\. Without pathOnly, the
    ' file name from GetImageFile is appended.
    If pathOnly = True Then
      Return String.Concat(_applicationPath, folder, index.ToString, "\")
    Else
      Return String.Concat(_applicationPath, folder, index.ToString, "\", GetImageFile(identity, syubetu, imgname))
    End If

  End Function

  ''' <summary>
  ''' 物件動画ファイル名を取得します
  ''' </summary>
  ''' <param name="identity">物件識別情報</param>
  ''' <param name="syubetu">物件種別</param>
  ''' <returns>取得した物件動画ファイル名称</returns>
  Public Function GetMovieFile(ByVal identity As Integer, ByVal syubetu As Integer, ByVal bunrui As Integer, ByVal pubs As Boolean, ByVal member As Integer) As String

    If _applicationPath = String.Empty Then
      Throw New ApplicationException("アプリケーションパスが設定されていません")
    End If

    Dim symbol As String = BusinessConverter.ToSymbolString(syubetu, BusinessEnumConstants.EnumEditionType.売買)
    ' pathOnly is True here because asking GetMoviePath for the full path would call back into
    ' this method.
    Dim folder As String = Me.GetMoviePath(identity, syubetu, bunrui, pubs, member, True)
    Dim keyword As String = String.Concat(symbol, identity.ToString, "pa.*")
    ' Directory.GetFiles throws when the folder does not exist. "pa.*" needs "pa" directly after
    ' the number and before a dot, so neither the browse file "...pax.htm" nor another property
    ' whose number starts with the same digits matches. With no match the result is an empty
    ' string; with several matches, the first one listed is returned.
    Dim values As String() = Directory.GetFiles(folder, keyword, SearchOption.TopDirectoryOnly)
    ' GetFiles returns no empty entries, so the loop keeps the first listed path. Path.GetFileName
    ' of an empty string is empty, and that is what callers get when no movie exists.
    Dim retval As String = String.Empty
    Dim value As String
    For Each value In values
      retval = value
      If retval <> String.Empty Then Exit For
    Next

    Return Path.GetFileName(retval)

  End Function
  ''' <summary>
  ''' Builds the movie name from an existing file's extension without touching the disk. Source
  ''' clip.mp4 with identity 123 gives the symbol followed by 123pa.mp4; a source without an
  ''' extension yields a name ending in pa.
  ''' </summary>
  Public Function GetMovieFile(ByVal identity As Integer, ByVal syubetu As Integer, ByVal source As String) As String
    Dim kind As String = BusinessConverter.ToSymbolString(syubetu, BusinessEnumConstants.EnumEditionType.売買)
    Dim extPa As String = System.IO.Path.GetExtension(source)
    Return String.Concat(kind, identity.ToString, "pa", extPa)
  End Function

  ''' <summary>
  ''' 物件動画ファイルパスを取得します
  ''' </summary>
  ''' <param name="identity">物件識別情報</param>
  ''' <param name="syubetu">物件種別</param>
  ''' <returns>取得した物件画像ファイルパス</returns>
  Public Function GetMoviePath(ByVal identity As Integer, ByVal syubetu As Integer, ByVal bunrui As Integer, ByVal pubs As Boolean, ByVal member As Integer, Optional ByVal pathOnly As Boolean = False) As String

    If _applicationPath = String.Empty Then
      Throw New ApplicationException("アプリケーションパスが設定されていません")
    End If

    ' The folder is the one chosen for index 10, so a public category-0 movie lives under html or
    ' the member folder and any other under jpeg, always in subfolder a rather than 10.
    Dim folder As String = Me.SelectFolderPath(Me.SelectImageIndex("動画"), bunrui, pubs, member)
    If pathOnly = True Then
      Return String.Concat(_applicationPath, folder, "a", "\")
    Else
      ' When no movie is found, GetMovieFile returns an empty string and the result is the folder
      ' itself, ending in a backslash; File.Exists on it is False. Directory.GetFiles inside
      ' GetMovieFile throws if that folder is missing.
      Return String.Concat(_applicationPath, folder, "a", "\", Me.GetMovieFile(identity, syubetu, bunrui, pubs, member))
    End If

  End Function

  ''' <summary>
  ''' 物件閲覧ファイル名を取得します
  ''' </summary>
  ''' <param name="identity">物件識別情報</param>
  ''' <param name="syubetu">物件種別</param>
  ''' <returns>取得した物件閲覧ファイル名称</returns>
  Public Function GetBrowseFile(ByVal identity As Integer, ByVal syubetu As Integer, ByVal bunrui As Integer, ByVal pubs As Boolean, ByVal member As Integer) As String

    If _applicationPath = String.Empty Then
      Throw New ApplicationException("アプリケーションパスが設定されていません")
    End If

    Dim symbol As String = BusinessConverter.ToSymbolString(syubetu, BusinessEnumConstants.EnumEditionType.売買)
    ' pathOnly is True so that GetBrowsePath does not call back into this method.
    Dim folder As String = Me.GetBrowsePath(identity, syubetu, bunrui, pubs, member, True)
    ' The trailing asterisk lets both .htm and .html pages match.
    Dim keyword As String = String.Concat(symbol, identity.ToString, "pax.htm*")
    Dim values As String() = Directory.GetFiles(folder, keyword, SearchOption.TopDirectoryOnly)
    Dim retval As String = String.Empty
    Dim value As String
    For Each value In values
      retval = value
      If retval <> String.Empty Then Exit For
    Next
    Return Path.GetFileName(retval)
  End Function
  ''' <summary>
  ''' Works like the movie overload: identity 123 with source page.html gives the symbol followed by
  ''' 123pax.html.
  ''' </summary>
  Public Function GetBrowseFile(ByVal identity As Integer, ByVal syubetu As Integer, ByVal source As String) As String
    Dim kind As String = BusinessConverter.ToSymbolString(syubetu, BusinessEnumConstants.EnumEditionType.売買)
    Dim exthtm As String = System.IO.Path.GetExtension(source)
    Return String.Concat(kind, identity.ToString, "pax", exthtm)
  End Function

  ''' <summary>
  ''' 物件閲覧ファイルパスを取得します
  ''' </summary>
  ''' <param name="identity">物件識別情報</param>
  ''' <param name="syubetu">物件種別</param>
  ''' <returns>取得した物件閲覧ファイルパス</returns>
  Public Function GetBrowsePath(ByVal identity As Integer, ByVal syubetu As Integer, ByVal bunrui As Integer, ByVal pubs As Boolean, ByVal member As Integer, Optional ByVal pathOnly As Boolean = False) As String
    If _applicationPath = String.Empty Then
      Throw New ApplicationException("アプリケーションパスが設定されていません")
    End If
    ' Browse pages use the movie folder (the index 10 folder plus a\), so a movie and its page
    ' always resolve to the same place.
    Dim folder As String = Me.SelectFolderPath(Me.SelectImageIndex("動画"), bunrui, pubs, member)
    If pathOnly = True Then
      Return String.Concat(_applicationPath, folder, "a", "\")
    Else
      Return String.Concat(_applicationPath, folder, "a", "\", Me.GetBrowseFile(identity, syubetu, bunrui, pubs, member))
    End If

  End Function

  ''' <summary>
  ''' 物件付帯図ファイル名を取得します
  ''' </summary>
  ''' <param name="identity">物件識別情報</param>
  ''' <param name="syubetu">物件種別</param>
  ''' <returns>取得した物件付帯図ファイル名称</returns>
  Public Function GetDrawFile(ByVal identity As Integer, ByVal syubetu As Integer) As String

    Dim kind As String = BusinessConverter.ToSymbolString(syubetu, BusinessEnumConstants.EnumEditionType.売買)
    ' There is one draw text file per property, and its name always uses p3, whatever image is
    ' involved.
    Return String.Concat(kind, identity.ToString, "p3.txt")

  End Function

  ''' <summary>
  ''' 物件付帯図ファイルパスを取得します
  ''' </summary>
  ''' <param name="identity">物件識別情報</param>
  ''' <param name="syubetu">物件種別</param>
  ''' <returns>取得した物件付帯図ファイルパス</returns>
  Public Function GetDrawPath(ByVal identity As Integer, ByVal syubetu As Integer, Optional ByVal pathOnly As Boolean = False) As String

    If _applicationPath = String.Empty Then
      Throw New ApplicationException("アプリケーションパスが設定されていません")
    End If

    ' The draw folder has no index subfolder and ignores category, public flag and member, so only
    ' the type symbol and identity change this path.
    If pathOnly = True Then
      Return String.Concat(_applicationPath, _drawFolderPath)
    Else
      Return String.Concat(_applicationPath, _drawFolderPath, Me.GetDrawFile(identity, syubetu))
    End If

  End Function

  ''' <summary>
  ''' 物件間取図ファイル名を取得します
  ''' </summary>
  ''' <param name="identity">物件識別情報</param>
  ''' <param name="syubetu">物件種別</param>
  ''' <param name="imgname">取得するイメージ名称</param>
  ''' <returns>取得した物件間取図ファイル名称</returns>
  Public Function GetPlanFile(ByVal identity As Integer, ByVal syubetu As Integer, ByVal imgname As String) As String

    Dim kind As String = BusinessConverter.ToSymbolString(syubetu, BusinessEnumConstants.EnumEditionType.売買)
    Dim index As Integer = Me.SelectImageIndex(imgname)
    ' Floor plans use the image index in both the name and the folder, e.g. 間取2 gives plan\2\ with
    ' a name ending in p2.zch.
    Return String.Concat(kind, identity.ToString, "p", index.ToString, ".zch")

  End Function

  ''' <summary>
  ''' 物件間取図ファイルパスを取得します
  ''' </summary>
  ''' <param name="identity">物件識別情報</param>
  ''' <param name="syubetu">物件種別</param>
  ''' <returns>取得した物件間取図ファイルパス</returns>
  Public Function GetPlanPath(ByVal identity As Integer, ByVal syubetu As Integer, ByVal imgname As String, Optional ByVal pathOnly As Boolean = False) As String

    If _applicationPath = String.Empty Then
      Throw New ApplicationException("アプリケーションパスが設定されていません")
    End If

    Dim index As Integer = Me.SelectImageIndex(imgname)

    ' Like the draw folder, the plan folder ignores category, public flag and member.
    If pathOnly = True Then
      Return String.Concat(_applicationPath, _planFolderPath, index.ToString, "\")
    Else
      Return String.Concat(_applicationPath, _planFolderPath, index.ToString, "\", Me.GetPlanFile(identity, syubetu, imgname))
    End If

  End Function

#End Region

#Region "パス選択メソッド"

  ''' <summary>
  ''' フォルダパスを選択します
  ''' </summary>
  Private Function SelectFolderPath(ByVal index As Integer, ByVal bunrui As Integer, ByVal pubs As Boolean, ByVal member As Integer) As String

    ' Indices 0, 3 and 9 always stay in the jpeg folder. Any other index goes to html only when
    ' the category is 0 and the public flag is set; member 0 picks html and any other member picks
    ' the member folder. Example: index 4, category 0, public, member 7 gives the member folder;
    ' index 4 with category 1 gives jpeg.
    Select Case index
      Case 0, 3, 9 ' 原紙, 図面, 地図
        Return _jpegFolderPath
      Case Else
        If bunrui = 0 AndAlso pubs = True Then
          If member = 0 Then
            Return _htmlFolderPath
          Else
            Return _memberFolderPath
          End If
        End If
        Return _jpegFolderPath
    End Select

  End Function

  ''' <summary>
  ''' 画像インデックス値を取得します
  ''' </summary>
  ''' <param name="imgname">取得するイメージ名称</param>
  ''' <returns>画像インデックス値</returns>
  Public Function SelectImageIndex(ByVal imgname As String) As Integer

    ' Indices 11 and 12 have no name. Unknown names, the empty string included, give -1; callers
    ' then build p-1 file names, or return the code unchanged in SetCode.
    Select Case imgname
      Case "原紙" : Return 0
      Case "間取1" : Return 1
      Case "間取2" : Return 2
      Case "図面" : Return 3
      Case "写真1" : Return 4
      Case "写真2" : Return 5
      Case "写真3" : Return 6
      Case "写真4" : Return 7
      Case "写真5" : Return 8
      Case "地図" : Return 9
      Case "動画" : Return 10
      Case "写真6" : Return 13
      Case "写真7" : Return 14
      Case "写真8" : Return 15
      Case "写真9" : Return 16
      Case "写真10" : Return 17
      Case "写真11" : Return 18
      Case "写真12" : Return 19
      Case "写真13" : Return 20
      Case "写真14" : Return 21
      Case "写真15" : Return 22
      Case "写真16" : Return 23
      Case "写真17" : Return 24
      Case "写真18" : Return 25
      Case "写真19" : Return 26
      Case "写真20" : Return 27
      Case Else : Return -1
    End Select

  End Function

  ''' <summary>
  ''' 画像名称を取得します
  ''' </summary>
  ''' <param name="index">画像インデックス値</param>
  ''' <returns>画像名称</returns>
  Public Function SelectImageName(ByVal index As Integer) As String

    ' Reverses SelectImageIndex for the named indices. Indices 11 and 12, and anything outside 0
    ' to 27, give an empty string, which CopyAll and DeleteAll use to skip an index.
    Select Case index
      Case 0 : Return "原紙"
      Case 1 : Return "間取1"
      Case 2 : Return "間取2"
      Case 3 : Return "図面"
      Case 4 : Return "写真1"
      Case 5 : Return "写真2"
      Case 6 : Return "写真3"
      Case 7 : Return "写真4"
      Case 8 : Return "写真5"
      Case 9 : Return "地図"
      Case 10 : Return "動画"
      Case 13 : Return "写真6"
      Case 14 : Return "写真7"
      Case 15 : Return "写真8"
      Case 16 : Return "写真9"
      Case 17 : Return "写真10"
      Case 18 : Return "写真11"
      Case 19 : Return "写真12"
      Case 20 : Return "写真13"
      Case 21 : Return "写真14"
      Case 22 : Return "写真15"
      Case 23 : Return "写真16"
      Case 24 : Return "写真17"
      Case 25 : Return "写真18"
      Case 26 : Return "写真19"
      Case 27 : Return "写真20"
      Case Else : Return String.Empty
    End Select

  End Function

#End Region

#Region "存在チェック"

  ''' <summary>
  ''' 物件画像ファイルパスの存在チェックを行います
  ''' </summary>
  ''' <param name="identity">物件識別情報</param>
  ''' <param name="syubetu">物件種別</param>
  ''' <param name="imgname">イメージ名称</param>
  ''' <returns>存在した場合True</returns>
  Public Function FileExists(
  ByVal identity As Integer,
  ByVal syubetu As Integer,
  ByVal imgname As String,
  ByVal bunrui As Integer,
  ByVal pubs As Boolean,
  ByVal member As Integer) _
  As Boolean

    Dim select_index As Integer = Me.SelectImageIndex(imgname)

    ' Index 3 is checked against the draw text file, not the p3 image, and index 10 against the
    ' movie found by searching the movie folder. That search throws when the movie folder does not
    ' exist.
    Select Case select_index
      Case 3 ' 図面
        Return File.Exists(Me.GetDrawPath(identity, syubetu))
      Case 10 ' 動画
        Return File.Exists(Me.GetMoviePath(identity, syubetu, bunrui, pubs, member))
      Case Else
        Return File.Exists(Me.GetImagePath(identity, syubetu, imgname, bunrui, pubs, member))
    End Select

  End Function

  ''' <summary>
  ''' 物件画像ファイルパスの存在チェックを行います
  ''' </summary>
  ''' <param name="identity">物件識別情報</param>
  ''' <param name="syubetu">物件種別</param>
  ''' <param name="index">インデックス</param>
  ''' <returns>存在した場合True</returns>
  Public Function FileExists(
  ByVal identity As Integer,
  ByVal syubetu As Integer,
  ByVal index As Integer,
  ByVal bunrui As Integer,
  ByVal pubs As Boolean,
  ByVal member As Integer) _
  As Boolean

    ' For 11 and 12 SelectImageName returns an empty string, so the image path is built for index
    ' -1 and the check looks for that file.
    Select Case index
      Case 3 ' 図面
        Return File.Exists(Me.GetDrawPath(identity, syubetu))
      Case 10 ' 動画
        Return File.Exists(Me.GetMoviePath(identity, syubetu, bunrui, pubs, member))
      Case Else
        Return File.Exists(Me.GetImagePath(identity, syubetu, Me.SelectImageName(index), bunrui, pubs, member))
    End Select

  End Function

#End Region

#Region "コードデータ操作メソッド"

  ''' <summary>
  ''' 物件画像フォルダに存在するファイル数からコードデータを取得します
  ''' </summary>
  ''' <param name="identity">物件識別情報</param>
  ''' <param name="syubetu">物件種別</param>
  ''' <returns>取得したコードデータ</returns>
  '''-----------------------------------------------------------------
  Public Function GetCode(
  ByVal identity As Integer,
  ByVal syubetu As Integer,
  ByVal bunrui As Integer,
  ByVal pubs As Boolean,
  ByVal member As Integer) _
  As String

    ' Position n+1 of the 28-character result marks index n. Example: with only 写真1 (index 4) and
    ' a movie (index 10) present, the result is 0000100000100000000000000000. Position 4 reflects
    ' the draw file, as FileExists does.
    Dim code As String = String.Empty.PadRight(ImageFilesOperator.MaxCount, "0"c)
    For cnt As Integer = 0 To MaxCount - 1 : If Me.FileExists(identity, syubetu, cnt, bunrui, pubs, member) Then Mid(code, cnt + 1, 1) = "1"
    Next : Return code

  End Function

  '''-----------------------------------------------------------------
  Public Function SetCode(ByVal imgname As String, ByVal srccode As String, Optional ByVal flag As Boolean = True) As String

    ' An unknown name returns the code unchanged. srccode is a ByVal string, so Mid changes only
    ' this method's copy and the caller gets the result from the return value alone. srccode must
    ' be at least index+1 characters long. Example: SetCode("写真1", code, False) sets position 5 to
    ' 0.
    Dim index As Integer = Me.SelectImageIndex(imgname) : If index = -1 Then Return srccode

    Mid(srccode, index + 1, 1) = IIf(flag = True, "1", "0").ToString()
    Return srccode

  End Function

#End Region

#Region "移動メソッド群"
  ''' <summary>
  ''' 全てのイメージファイルを移動します
  ''' </summary>
  ''' <param name="identity">物件情報</param>
  ''' <param name="syubetu">物件種別</param>
  ''' <param name="srcbunrui">移動元物件分類</param>
  ''' <param name="destbunrui">移動先物件分類</param>
  ''' <param name="srcpubs">移動元公開区分</param>
  ''' <param name="destpubs">移動先公開区分</param>
  ''' <param name="srcmember">移動元会員番号</param>
  ''' <param name="destmember">移動先会員番号</param>
  Public Sub MoveAll(
  ByVal identity As Integer,
  ByVal syubetu As Integer,
  ByVal srcbunrui As Integer,
  ByVal destbunrui As Integer,
  ByVal srcpubs() As Boolean,
  ByVal destpubs() As Boolean,
  ByVal srcmember As Integer,
  ByVal destmember As Integer)

    ' srcpubs and destpubs are read at every index from 0 to 27, so both arrays need MaxCount
    ' entries. The category and member apply to all indices alike.
    For cnt As Integer = 0 To MaxCount - 1
      Me.Move(identity, syubetu, cnt, srcbunrui, destbunrui, srcpubs(cnt), destpubs(cnt), srcmember, destmember)
    Next

  End Sub

  ''' <summary>
  ''' 対象のイメージファイルを移動します
  ''' </summary>
  ''' <param name="identity">物件情報</param>
  ''' <param name="syubetu">物件種別</param>
  ''' <param name="index">イメージ型名</param>
  ''' <param name="srcbunrui">移動元物件分類</param>
  ''' <param name="destbunrui">移動先物件分類</param>
  ''' <param name="srcpubs">移動元公開区分</param>
  ''' <param name="destpubs">移動先公開区分</param>
  ''' <param name="srcmember">移動元会員番号</param>
  ''' <param name="destmember">移動先会員番号</param>
  Public Sub Move(
  ByVal identity As Integer,
  ByVal syubetu As Integer,
  ByVal index As Integer,
  ByVal srcbunrui As Integer,
  ByVal destbunrui As Integer,
  ByVal srcpubs As Boolean,
  ByVal destpubs As Boolean,
  ByVal srcmember As Integer,
  ByVal destmember As Integer)

    Dim strSrcFile As String = String.Empty
    Dim strDestFile As String = String.Empty
    Try

      ' Only images whose folder follows category, public flag and member are moved. Indices 0, 3
      ' and 9 always resolve to the jpeg folder, so with the same identity and type their path
      ' cannot change; 11 and 12 have nothing to move.
      Select Case index
        Case 1, 2, 4, 5, 6, 7, 8, 13 To 27
          ' 各種画像
          strSrcFile = GetImagePath(identity, syubetu, SelectImageName(index), srcbunrui, srcpubs, srcmember, False)
          strDestFile = GetImagePath(identity, syubetu, SelectImageName(index), destbunrui, destpubs, destmember, False)
          ' Nothing happens when the source is missing or both paths are equal. Paths are equal
          ' when only settings that do not affect the folder changed, e.g. category 1 to 2 with
          ' both outside html.
          If (strSrcFile <> String.Empty AndAlso File.Exists(strSrcFile) _
              AndAlso Not strSrcFile.Equals(strDestFile) _
              ) Then
            ' An existing destination is deleted first because File.Move does not overwrite.
            If File.Exists(strDestFile) Then File.Delete(strDestFile)
            ' The draw file stores paths relative to ApplicationPath, so after the move its
            ' matching entry is rewritten from the old relative path to the new one. The last
            ' write time is reset only for the category changes that CategoryChangeToLastWriteTime
            ' recognises.
            File.Move(strSrcFile, strDestFile)

            'カテゴリー変更により最終更新時刻を変更する 
            CategoryChangeToLastWriteTime(strDestFile, srcbunrui, destbunrui)

            '付帯図ファイルの内容を書き換え
            RewriteDrawFile(identity, syubetu, strSrcFile, strDestFile)
          End If

        ' Cases 3 and 9 have no body, so those indices do nothing, like index 0.
        Case 3 ' 図面
        Case 9 ' 地図
        Case 10 ' 動画
          ' 動画
          strSrcFile = GetMoviePath(identity, syubetu, srcbunrui, srcpubs, srcmember, False)
          ' When no movie exists, GetMoviePath returns its folder, which File.Exists reports as
          ' False, so nothing is moved. Getting that path throws if the source movie folder is
          ' missing.
          If (strSrcFile <> String.Empty AndAlso File.Exists(strSrcFile) _
              ) Then
            Dim destpath As String = Me.GetMoviePath(identity, syubetu, destbunrui, destpubs, destmember, True)
            ' The type does not change, so the movie keeps its file name and only its folder
            ' changes.
            strDestFile = Path.Combine(destpath, Path.GetFileName(strSrcFile))
            ' Equal paths end the whole method, so the browse page is skipped as well; it shares
            ' the movie folder and its paths would also be equal.
            If strSrcFile.Equals(strDestFile) = True Then Exit Sub

            If File.Exists(strDestFile) Then File.Delete(strDestFile)
            File.Move(strSrcFile, strDestFile)

            'カテゴリー変更により最終更新時刻を変更する 
            CategoryChangeToLastWriteTime(strDestFile, srcbunrui, destbunrui)

            ' 閲覧
            strSrcFile = GetBrowsePath(identity, syubetu, srcbunrui, srcpubs, srcmember, False)
            If (strSrcFile <> String.Empty AndAlso File.Exists(strSrcFile) _
                ) Then
              ' Browse pages share the movie folder, so the movie's folder serves as the
              ' destination. The page is not rewritten because the movie's file name stays the
              ' same.
              Dim destpath2 As String = Me.GetMoviePath(identity, syubetu, destbunrui, destpubs, destmember, True)
              strDestFile = Path.Combine(destpath2, Path.GetFileName(strSrcFile))
              If strSrcFile.Equals(strDestFile) = True Then Exit Sub

              If File.Exists(strDestFile) Then File.Delete(strDestFile)
              File.Move(strSrcFile, strDestFile)

              'カテゴリー変更により最終更新時刻を変更する 
              CategoryChangeToLastWriteTime(strDestFile, srcbunrui, destbunrui)

            End If
          End If

        Case 11 ' 物件閲覧ファイル

        Case 12 ' 動画付帯図

      End Select

    Catch ex As Exception
      ' Failures are logged and rethrown. A movie already moved before a failure on its browse
      ' page stays moved.
      Logger.WarnOut("[ImageFilesOperator][Move->Catch]", ex, Nothing, "", 0) : Throw ex
    End Try

  End Sub

  ''' <summary>
  ''' 全てのイメージファイル(付帯図に含まれるものは除く）のリネームを行います
  ''' </summary>
  ''' <param name="identity">物件情報</param>
  ''' <param name="srcsyubetu">変更元物件種別</param>
  ''' <param name="destsyubetu">変更先物件種別</param>
  ''' <param name="srcbunrui">変更元物件分類</param>
  ''' <param name="destbunrui">変更先物件分類</param>
  ''' <param name="srcpubs">変更元公開区分</param>
  ''' <param name="destpubs">変更先公開区分</param>
  ''' <param name="srcmember">変更元会員番号</param>
  ''' <param name="destmember">変更先会員番号</param>
  Public Sub RenameAll(
  ByVal identity As Integer,
  ByVal srcsyubetu As Integer,
  ByVal destsyubetu As Integer,
  ByVal srcbunrui As Integer,
  ByVal destbunrui As Integer,
  ByVal srcpubs() As Boolean,
  ByVal destpubs() As Boolean,
  ByVal srcmember As Integer,
  ByVal destmember As Integer)

    ' Each call also tries to rename the draw file. Only the first call finds it under the old
    ' type; later calls find it missing, or find equal paths when the type is unchanged, and skip
    ' it.
    For cnt As Integer = 0 To MaxCount - 1
      Me.Rename(identity, srcsyubetu, destsyubetu, cnt, srcbunrui, destbunrui, srcpubs(cnt), destpubs(cnt), srcmember, destmember)
    Next

  End Sub

  ''' <summary>
  ''' 対象のイメージファイル(付帯図に含まれるものは除く）のリネームを行います
  ''' </summary>
  ''' <param name="identity">物件情報</param>
  ''' <param name="srcsyubetu">変更元物件種別</param>
  ''' <param name="destsyubetu">変更先物件種別</param>
  ''' <param name="index">イメージ型名</param>
  ''' <param name="srcbunrui">変更元物件分類</param>
  ''' <param name="destbunrui">変更先物件分類</param>
  ''' <param name="srcpubs">変更元公開区分</param>
  ''' <param name="destpubs">変更先公開区分</param>
  ''' <param name="srcmember">変更元会員番号</param>
  ''' <param name="destmember">変更先会員番号</param>
  Public Sub Rename(
  ByVal identity As Integer,
  ByVal srcsyubetu As Integer,
  ByVal destsyubetu As Integer,
  ByVal index As Integer,
  ByVal srcbunrui As Integer,
  ByVal destbunrui As Integer,
  ByVal srcpubs As Boolean,
  ByVal destpubs As Boolean,
  ByVal srcmember As Integer,
  ByVal destmember As Integer)

    Dim strSrcFile As String = String.Empty
    Dim strDestFile As String = String.Empty
    Try

      '□付帯図ファイル
      strSrcFile = Me.GetDrawPath(identity, srcsyubetu, False)
      strDestFile = Me.GetDrawPath(identity, destsyubetu, False)
      If (strSrcFile <> String.Empty AndAlso File.Exists(strSrcFile) AndAlso Not strSrcFile.Equals(strDestFile) _
      ) Then

        If File.Exists(strDestFile) Then File.Delete(strDestFile)
        File.Move(strSrcFile, strDestFile)

      End If

      Select Case index
        ' Indices 0, 3 and 9 are included here because the type symbol in the file name changes
        ' even when the folder does not. Index 3 here is the p3 image, not the draw text file.
        Case 0, 1, 2, 3, 4, 5, 6, 7, 8, 9, 13 To 27
          '□各種画像
          strSrcFile = GetImagePath(identity, srcsyubetu, SelectImageName(index), srcbunrui, srcpubs, srcmember, False)
          strDestFile = GetImagePath(identity, destsyubetu, SelectImageName(index), destbunrui, destpubs, destmember, False)
          If (strSrcFile <> String.Empty AndAlso File.Exists(strSrcFile) AndAlso Not strSrcFile.Equals(strDestFile) _
          ) Then

            If File.Exists(strDestFile) Then File.Delete(strDestFile)
            ' Unlike Move, the last write time is set to today after every rename, whatever the
            ' categories.
            File.Move(strSrcFile, strDestFile)

            'カテゴリー変更により最終更新時刻を書き換える 
            File.SetLastWriteTime(strDestFile, System.DateTime.Today)

            '付帯図ファイルの内容を書き換え
            RewriteDrawFile(identity, destsyubetu, strSrcFile, strDestFile)

            ' Floor plans for 間取1 and 間取2 are renamed only when their image was renamed, because
            ' this block sits inside the image branch.
            Select Case index
              Case 1, 2
                '□物件間取図
                strSrcFile = GetPlanPath(identity, srcsyubetu, SelectImageName(index), False)
                strDestFile = GetPlanPath(identity, destsyubetu, SelectImageName(index), False)
                If (strSrcFile <> String.Empty AndAlso File.Exists(strSrcFile) AndAlso Not strSrcFile.Equals(strDestFile) _
                ) Then

                  If File.Exists(strDestFile) Then File.Delete(strDestFile)
                  File.Move(strSrcFile, strDestFile)

                End If
            End Select

          End If

        Case 10
          '□動画
          strSrcFile = Me.GetMoviePath(identity, srcsyubetu, srcbunrui, srcpubs, srcmember, False)
          If (strSrcFile <> String.Empty AndAlso File.Exists(strSrcFile) _
          ) Then
            Dim destpath As String = Me.GetMoviePath(identity, destsyubetu, destbunrui, destpubs, destmember, True)
            ' The new name keeps the source extension under the destination type, e.g. a .mp4
            ' movie stays .mp4 with the new symbol.
            Dim strFileName As String = Me.GetMovieFile(identity, destsyubetu, Path.GetFileName(strSrcFile))
            strDestFile = Path.Combine(destpath, strFileName)
            ' Equal paths end the method, which also skips the browse page.
            If strSrcFile.Equals(strDestFile) = True Then Exit Sub

            If File.Exists(strDestFile) Then File.Delete(strDestFile)
            File.Move(strSrcFile, strDestFile)

            'カテゴリー変更により最終更新時刻を書き換える 
            File.SetLastWriteTime(strDestFile, System.DateTime.Today)

            '□閲覧
            strSrcFile = Me.GetBrowsePath(identity, srcsyubetu, srcbunrui, srcpubs, srcmember, False)
            If (strSrcFile <> String.Empty AndAlso File.Exists(strSrcFile) _
             ) Then
              Dim destpath2 As String = Me.GetBrowsePath(identity, destsyubetu, destbunrui, destpubs, destmember, True)
              Dim strFileName2 As String = Me.GetBrowseFile(identity, destsyubetu, Path.GetFileName(strSrcFile))
              strDestFile = Path.Combine(destpath2, strFileName2)
              If strSrcFile.Equals(strDestFile) = True Then Exit Sub

              If File.Exists(strDestFile) Then File.Delete(strDestFile)
              File.Move(strSrcFile, strDestFile)
              'カテゴリー変更により最終更新時刻を書き換える 
              File.SetLastWriteTime(strDestFile, System.DateTime.Today)

              ' The page's Album parameter is pointed at the new movie name. The movie must
              ' already be in place, because RewriteHtmlFile finds it by searching the destination
              ' movie folder.
              RewriteHtmlFile(identity, destsyubetu, destbunrui, destpubs, destmember, strDestFile)
            End If
          End If

        Case 11
          '□閲覧ファイル

        Case 12
          '□動画付帯図

      End Select

    Catch ex As Exception
      Logger.WarnOut("[ImageFilesOperator][Rename->Catch]", ex, Nothing, "", 0) : Throw ex
    Finally
    End Try

  End Sub

  ''' <summary>
  ''' 全てのイメージファイルをコピーします
  ''' </summary>
  ''' <param name="destpubs">移動元公開区分</param>
  ''' <param name="srcbunrui">移動元物件分類</param>
  ''' <param name="srcIdentity">コピー元物件</param>
  ''' <param name="destIdentity">コピー先物件</param>
  ''' <param name="srcpubs">移動元公開区分</param>
  ''' <param name="srcmember">移動元会員番号</param>
  ''' <param name="destbunrui">移動先物件分類</param>
  ''' <param name="destmember">移動先会員番号</param>
  ''' <returns>結果</returns>
  Public Function CopyAll(
  ByVal srcIdentity As Integer,
  ByVal destIdentity As Integer,
  ByVal srcbunrui As Integer,
  ByVal destbunrui As Integer,
  ByVal srcpubs() As Boolean,
  ByVal destpubs() As Boolean,
  ByVal srcmember As Integer,
  ByVal destmember As Integer) As Boolean

    Try
      ' The property type is not given, so the file of every type symbol is looked for. Each image
      ' that exists is copied under the destination identity, replacing a file already there; the
      ' movie (index 10) and its browse file go to the destination's movie folder, as in Rename.
      For cnt As Integer = 0 To MaxCount - 1
        ' Indices without a name, 11 and 12, are skipped. srcpubs and destpubs must have MaxCount
        ' entries, and each index uses its own flag for both the source and destination folders.
        Dim imgname As String = SelectImageName(cnt)
        If imgname = String.Empty Then Continue For
        For syubetu As Integer = 0 To 4
          If cnt = 10 Then
            ' Getting the movie path throws if the source movie folder for that type is missing,
            ' and that ends the whole copy.
            Dim strSrcFile As String = GetMoviePath(srcIdentity, syubetu, srcbunrui, srcpubs(cnt), srcmember, False)
            If File.Exists(strSrcFile) Then
              Dim destpath As String = GetMoviePath(destIdentity, syubetu, destbunrui, destpubs(cnt), destmember, True)
              ' File.Copy with overwrite set to True replaces an existing destination, but the
              ' destination folder must already exist.
              File.Copy(strSrcFile, Path.Combine(destpath, GetMovieFile(destIdentity, syubetu, strSrcFile)), True)
              strSrcFile = GetBrowsePath(srcIdentity, syubetu, srcbunrui, srcpubs(cnt), srcmember, False)
              If File.Exists(strSrcFile) Then
                Dim strDestFile As String = Path.Combine(destpath, GetBrowseFile(destIdentity, syubetu, strSrcFile))
                File.Copy(strSrcFile, strDestFile, True)
                ' The copied browse file is pointed at the copied movie.
                RewriteHtmlFile(destIdentity, syubetu, destbunrui, destpubs(cnt), destmember, strDestFile)
              End If
            End If
          Else
            ' For these indices only the image is copied. The draw file and floor plans are not
            ' copied, so index 3 copies only the p3 image.
            Dim strSrcFile As String = GetImagePath(srcIdentity, syubetu, imgname, srcbunrui, srcpubs(cnt), srcmember, False)
            If File.Exists(strSrcFile) Then
              File.Copy(strSrcFile, GetImagePath(destIdentity, syubetu, imgname, destbunrui, destpubs(cnt), destmember, False), True)
            End If
          End If
        Next
      Next
      ' True is returned whenever the loops finish. Failures reach the caller as the rethrown
      ' exception, not as False.
      Return True
    Catch ex As Exception
      Logger.WarnOut("[ImageFilesOperator][CopyAll->Catch]", ex, Nothing, "", 0) : Throw ex
    End Try
  End Function

  ''' <summary>
  ''' イメージファイルのコピーを行います
  ''' </summary>
  Public Function Copy() As Boolean
    Return False
  End Function

  ''' <summary>
  ''' 全てのイメージファイルを削除します
  ''' </summary>
  ''' <param name="identity">物件情報</param>
  ''' <param name="bunrui">物件分類</param>
  ''' <param name="pubs">公開区分</param>
  ''' <param name="member">会員番号</param>
  Public Function DeleteAll(ByVal identity As Integer, ByVal bunrui As Integer, ByVal pubs() As Boolean, ByVal member As Integer) As Boolean

    Try
      ' As in CopyAll, the image of every type symbol is deleted where it exists, and the movie with
      ' its browse file.
      For cnt As Integer = 0 To MaxCount - 1
        Dim imgname As String = SelectImageName(cnt)
        If imgname = String.Empty Then Continue For
        For syubetu As Integer = 0 To 4
          ' For index 10 the movie path is used. With no movie it is the folder itself, which
          ' File.Exists reports as False, so nothing is deleted. Getting it throws if the movie
          ' folder is missing.
          Dim strFile As String = If(cnt = 10, GetMoviePath(identity, syubetu, bunrui, pubs(cnt), member, False), GetImagePath(identity, syubetu, imgname, bunrui, pubs(cnt), member, False))
          If File.Exists(strFile) Then File.Delete(strFile)
          If cnt = 10 Then
            strFile = GetBrowsePath(identity, syubetu, bunrui, pubs(cnt), member, False)
            If File.Exists(strFile) Then File.Delete(strFile)
          End If
        Next
      Next
      ' As in CopyAll, the result is True whenever no exception occurs.
      Return True
    Catch ex As Exception
      Logger.WarnOut("[ImageFilesOperator][DeleteAll->Catch]", ex, Nothing, "", 0) : Throw ex
    End Try
  End Function

  ''' <summary>
  ''' イメージファイルの削除を行います
  ''' </summary>
  Public Function Delete() As Boolean
    Return False
  End Function

  ''' <summary>
  ''' 物件の付帯図ファイルの内容を書き換えます
  ''' </summary>
  ''' <param name="identity">物件識別情報</param>
  ''' <param name="syubetu">物件種別（付帯図があるのは売買物件）</param>
  ''' <param name="srcpath">リネーム前のパス（識別情報をキーとして絶対パスにしない事）</param>
  ''' <param name="destpath">リネーム後のパス（識別情報をキーとして絶対パスにしない事）</param>
  Private Sub RewriteDrawFile(ByVal identity As Integer, ByVal syubetu As Integer, ByVal srcpath As String, ByVal destpath As String)

    Try
      ' Nothing is done when the property has no draw file.
      Dim strFilePath As String = Me.GetDrawPath(identity, syubetu, False)
      If (strFilePath <> String.Empty AndAlso File.Exists(strFilePath) _
          ) Then

        ' Both paths come from GetImagePath and so begin with ApplicationPath. Cutting its length
        ' turns C:\data\jpeg\4\X.jpg into jpeg\4\X.jpg, the form the draw file stores.
        srcpath = srcpath.Substring(_applicationPath.Length)
        destpath = destpath.Substring(_applicationPath.Length)

        Using ip As New IniProfile(strFilePath)
          With ip
            .ApplicationName = "Global" : .KeyName = "Count"
            ' Global/Count gives the number of entries, 0 when it is absent, and the entries
            ' Object-1 to Object-n are read in turn.
            Dim cntAll As Integer = .GetInteger(0)
            For index As Integer = 1 To cntAll
              .ApplicationName = "Object-" & index.ToString : .KeyName = "File"
              Dim strFileName As String = .GetString(String.Empty)
              If strFileName <> String.Empty Then
                ' A stored leading backslash is ignored for the comparison, which is
                ' case-insensitive. Only the first match is replaced, and the new path is written
                ' without a leading backslash.
                If strFileName.StartsWith("\") Then strFileName = strFileName.Substring(1)
                If strFileName.Equals(srcpath, StringComparison.CurrentCultureIgnoreCase) Then
                  .SetString(destpath)
                  Exit For
                End If
              End If
            Next
          End With
        End Using

      End If

    Catch ex As Exception
      Logger.WarnOut("[ImageFilesOperator][RewriteDrawFile->Catch]", ex, Nothing, "", 0) : Throw ex
    End Try

  End Sub

  ''' <summary>
  ''' htmlファイルの内容を書き換えます
  ''' </summary>
  ''' <param name="destpath">対象項目の属性が含まれるファイル</param>
  Private Function RewriteHtmlFile(ByVal identity As Integer, ByVal syubetu As Integer, ByVal bunrui As Integer, ByVal pubs As Boolean, ByVal member As Integer, ByVal destpath As String) As Boolean

    Try
      'htmlファイルを読み込み、Albumパラメータを動画ファイル名に置換し
      'htmlファイルを出力する 
      Dim movieFile As String = Me.GetMovieFile(identity, syubetu, bunrui, pubs, member)
      Using sr As New StreamReader(destpath, Encoding.GetEncoding("shift_jis"))
        ' The reader is closed before the writer opens the same file, because the open reader
        ' still holds it.
        Dim data As String = sr.ReadToEnd() : sr.Close()
        ' The pattern matches a param tag named Album, quoted or not, followed by whitespace and
        ' attributes that contain no '!', '/' or '>'. A tag ending in '/>', or whose value
        ' contains a slash, does not match and is left unchanged. Every matching tag is replaced.
        Dim pattern As String = "<param\s+name\s?=\s?[\""']?Album[\""']?\s+[^!/>]*?>"
        Dim replacement As String = "<param name=""Album"" value=""" + movieFile + """>"
        data = Regex.Replace(data, pattern, replacement, RegexOptions.IgnoreCase Or RegexOptions.Multiline)

        ' The whole file is rewritten in Shift_JIS, the encoding it was read with, so its other
        ' text keeps the same encoding.
        Using sw As New StreamWriter(destpath, False, Encoding.GetEncoding("shift_jis"))
          sw.Write(data) : sw.Close()
          Exit Try
        End Using
      End Using

    Catch ex As Exception
      Logger.WarnOut("[ImageFilesOperator][RewriteHtmlFile->Catch]", ex, Nothing, "", 0) : Throw ex
    End Try

  End Function

  ''' <summary>
  ''' 指定フォルダ内の読み取り専用属性を解除します
  ''' </summary>
  ''' <param name="dirinfo">フォルダ情報</param>
  Private Sub RemoveReadonlyAttribute(ByVal dirinfo As DirectoryInfo)

    Try
      ' Setting Normal replaces all attributes, so hidden or archive flags on a read-only entry
      ' are dropped as well. Entries without the read-only flag are left alone.
      If (dirinfo.Attributes And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
        dirinfo.Attributes = FileAttributes.Normal
      End If

      Dim srcfileinfo As FileInfo
      For Each srcfileinfo In dirinfo.GetFiles()
        If (srcfileinfo.Attributes And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
          srcfileinfo.Attributes = FileAttributes.Normal
        End If
      Next

      Dim srcdirinfo As DirectoryInfo
      ' The recursion reaches every subfolder, so all image, movie, plan and draw folders below
      ' the given folder are covered.
      For Each srcdirinfo In dirinfo.GetDirectories()
        RemoveReadonlyAttribute(srcdirinfo)
      Next

    Catch ex As Exception
      Logger.WarnOut("[ImageFilesOperator][RemoveReadonlyAttribute->Catch]", ex, Nothing, "", 0) : Throw ex
    End Try

  End Sub

  ''' <summary>
  ''' カテゴリー変更により最終更新時刻を変更する
  ''' </summary>
  ''' <param name="filename">ファイル名</param>
  ''' <param name="srcbunrui">変更元カテゴリー</param>
  ''' <param name="destbunrui">変更先カテゴリー</param>
  Private Sub CategoryChangeToLastWriteTime(ByVal filename As String, ByVal srcbunrui As Integer, ByVal destbunrui As Integer)

    ' Only a change into category 0 resets the date: from category 1 in the rental edition, or
    ' from 3 in the sale edition. File.Move keeps the last write time, so any other change leaves
    ' the old date. Today is midnight of the current local date.
    Select Case Me._editionType
      Case BusinessEnumConstants.EnumEditionType.賃貸
        If (srcbunrui = 1 AndAlso destbunrui = 0) Then
          File.SetLastWriteTime(filename, System.DateTime.Today)
        End If
      Case BusinessEnumConstants.EnumEditionType.売買
        If (srcbunrui = 3 AndAlso destbunrui = 0) Then
          File.SetLastWriteTime(filename, System.DateTime.Today)
        End If
    End Select

  End Sub


#End Region

End Class
