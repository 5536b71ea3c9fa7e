' Keeps a text settings file of name-separator-value lines in two forms: the raw lines in file
' order, and a name-to-value table. The constructor stores the path and separator and calls Load,
' which fills both. Reading the indexer uses only the table. Writing it goes through AddVal or
' ChangeVal, which update the table, edit or append a raw line and set Changed. Save writes the
' raw lines back, so comment lines and layout are kept, and GetEditData parses the raw lines again
' into parallel name and value arrays.
Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports System.Diagnostics
Imports System.Collections.Generic

Public Class KeyTable

    Private ReadOnly KeyFile As String = ""
    Private ReadOnly strSeparator As String() = {}
    ''' <summary>
    ''' Set by AddVal and ChangeVal; Save writes the file only while it is True.
    ''' </summary>
    Private Changed As Boolean = False
    Private ReadOnly strFD As New List(Of String)  '入力文字列そのまま格納
    Private ReadOnly hashFD As New Hashtable    'データ格納用ハッシュ

    ''' <summary>
    ''' Either marker starts a trailing comment after a value: four spaces and ';', or a tab and
    ''' ';'.
    ''' </summary>
    Private Const cmt1 As String = "    ;"
    Private Const cmt2 As String = vbTab & ";"

    '初期化
    Public Sub New(ByVal FilePath As String, Optional ByVal Separator As String = " =")
        KeyFile = FilePath
        strSeparator = New String() {Separator}
        Load()
    End Sub

    Default Public Property Key(ByVal Name As String) As String
        Get
            Try
                ' A missing name gives Nothing here, and VB string comparison treats Nothing as
                ' equal to "".
                Return CType(hashFD(Name), String)
            Catch ex As Exception
                Return ""
            End Try
        End Get

        Set(ByVal mValue As String)
            Dim currentValue As String = ""
            Try
                currentValue = CType(hashFD(Name), String)
            Catch ex As Exception
            End Try
            If mValue <> currentValue Then
                ' An empty current value, whether the name is missing or stored as empty, leads to
                ' AddVal, so the name gets a new line at the end of the file.
                If currentValue = "" Then
                    '新規キーなので追加
                    AddVal(Name, mValue)
                Else
                    ChangeVal(Name, currentValue, mValue)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' 設定ファイル保存
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Save()
        Try
            If (Changed = True) Then
                ' Encoding.Default is the system's default code page, the same one Load reads
                ' with.
                File.WriteAllLines(KeyFile, strFD.ToArray, Encoding.Default)
            End If
            ' This step sits inside the Try, so a failed write leaves Changed True and a later
            ' Save tries again.
            Changed = False
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' 設定ファイル読み込み
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Load()
        Try
            ' A missing or unreadable file lands in the outer Catch with both stores left empty.
            ' New keys are still appended, and Save then creates the file.
            Dim strDat As String() = File.ReadAllLines(KeyFile, Encoding.Default)
            strFD.AddRange(strDat)

            For Each sLine As String In strDat
                Try
                    sLine = sLine.Trim()
                    ' Lines whose first non-blank character is ';' are whole-line comments.
                    If sLine <> "" AndAlso CStr(sLine.First) <> ";" Then
                        ' With the default " =", "Freq = 100    ; note" splits into "Freq" and "
                        ' 100    ; note". Text after a second separator is not used.
                        Dim sVal As String() = sLine.Split(strSeparator, StringSplitOptions.None)  'データ抽出
                        If sVal.Length > 1 Then
                            Dim psn As Integer = sVal(1).IndexOf(cmt1)
                            If psn < 0 Then
                                psn = sVal(1).IndexOf(cmt2)
                            End If
                            ' In the example the four-space marker is at index 4, so the value is
                            ' cut to " 100" and trimmed to "100". A marker at index 0 or 1 is not
                            ' cut.
                            If psn > 1 Then
                                sVal(1) = sVal(1).Substring(0, psn)
                            End If
                            ' Names and values are trimmed, and a later line with the same name
                            ' overwrites the earlier value.
                            hashFD(sVal(0).Trim) = sVal(1).Trim
                        End If
                    End If
                Catch ex As Exception
                    Debug.Print(ex.Message)
                End Try
            Next
        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' 値の書き換え
    ''' </summary>
    ''' <param name="Name">変更するキーの名前</param>
    ''' <param name="nowValue">現在値（ファイル登載の生文字列）</param>
    ''' <param name="value">設定値</param>
    ''' <remarks></remarks>
    Private Sub ChangeVal(ByVal Name As String, ByVal nowValue As String, ByVal value As String)

        Changed = True
        hashFD(Name) = value

        ' Only lines that begin exactly with the name and a space match, so indented lines and
        ' "FreqX" do not match "Freq".
        Dim sNam As String = Name & " "
        For i As Integer = 0 To strFD.Count - 1
            If strFD(i).IndexOf(sNam) = 0 Then
                Dim dat As String() = strFD(i).Split(strSeparator, StringSplitOptions.None)  'データ抽出
                Dim com As String() = dat(1).Split(New String() {cmt1, cmt2}, StringSplitOptions.None)
                ' Replace swaps the old text inside the value part and keeps its spacing, so "
                ' 100" with 100 changed to 250 becomes " 250".
                com(0) = com(0).Replace(nowValue, value)
                ' One trailing comment is joined back with the tab marker, whichever marker it
                ' had. With more than one marker, the Else branch keeps only the value part.
                If com.Length = 2 Then
                    strFD(i) = dat(0) & strSeparator(0) & com(0) & cmt2 & com(1)
                Else
                    strFD(i) = dat(0) & strSeparator(0) & com(0)
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' 新規キー値の追加
    ''' </summary>
    ''' <param name="Name"></param>
    ''' <param name="value"></param>
    ''' <remarks></remarks>
    Private Sub AddVal(ByVal Name As String, ByVal value As String)
        Changed = True
        hashFD(Name) = value
        ' The new line has no space after the separator, for example "Freq =250", which Load reads
        ' back after trimming.
        strFD.Add(Name & strSeparator(0) & value)
    End Sub

    ''' <summary>
    ''' キー設定の読み込み（編集用データへ）
    ''' </summary>
    ''' <param name="sItem"></param>
    ''' <param name="sData"></param>
    ''' <remarks></remarks>
    Public Sub GetEditData(ByRef sItem() As String, ByRef sData() As String)
        ' Uses the same parsing rules as Load, but reads the current raw lines, so edits made
        ' since loading show up. Duplicate names appear once for each line.
        Dim snam As New List(Of String)
        Dim sdat As New List(Of String)

        Try
            For Each sLine As String In strFD
                Try
                    sLine = sLine.Trim()
                    If sLine <> "" AndAlso CStr(sLine.First) <> ";" Then
                        Dim sVal As String() = sLine.Split(strSeparator, StringSplitOptions.None)  'データ抽出
                        If sVal.Length > 1 Then
                            Dim psn As Integer = sVal(1).IndexOf(cmt1)
                            If psn < 0 Then
                                psn = sVal(1).IndexOf(cmt2)
                            End If
                            If psn > 1 Then
                                sVal(1) = sVal(1).Substring(0, psn)
                            End If
                            snam.Add(sVal(0).Trim)
                            sdat.Add(sVal(1).Trim)
                        End If
                    End If
                Catch ex As Exception
                    Debug.Print(ex.Message)
                End Try
            Next
            ' Both outputs are assigned only after the loop, so a failure outside a single line
            ' leaves the caller's arrays unchanged.
            sItem = snam.ToArray
            sData = sdat.ToArray
        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try
    End Sub
End Class
