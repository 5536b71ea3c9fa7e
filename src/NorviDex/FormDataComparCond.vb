' Keeps three data-comparison flags (start point, probe height, SA conditions) and persists them
' between runs in a small CSV file. The constructor loads the file and copies the flags into the
' check boxes. OK copies the check boxes back into the properties and saves them. Cancel only
' closes, so the properties keep the values that were loaded. The file name has no folder, so it
' is resolved against the current working directory.
Imports System.IO
Imports System.Text

''' <summary>
''' データ比較設定情報を保持します。
''' </summary>
''' <remarks></remarks>
Public Class FormDataComparCond

    '最後に使ったデータ比較設定を保持する
    Private Const CondFileName As String = "DataComparCond.csv"

    ''' <summary>
    ''' データ比較設定情報
    ''' </summary>
    ''' <remarks></remarks>
    Public Property StartPoint As Boolean
    Public Property ProbeHeight As Boolean
    Public Property SaCond As Boolean

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' Loading must come before the check boxes are set, because they are filled from the
        ' properties it assigns.
        Me.LoadDataCompCond()

        Me.CbStartposi.Checked = Me.StartPoint
        Me.CbProbeHeig.Checked = Me.ProbeHeight
        Me.CbSaCond.Checked = Me.SaCond

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
    End Sub

    ''' <summary>
    ''' 処理内容       :   OKボタン押下時のイベントです。
    ''' </summary>
    ''' <remarks>
    ''' 作成日         :   2013/09/18
    ''' </remarks>
    Private Sub BtnOk_Click(sender As Object, e As EventArgs) Handles BtnOk.Click

        ' Callers read these properties after the dialog closes, so they must be updated before
        ' saving and closing.
        Me.StartPoint = CbStartposi.Checked
        Me.ProbeHeight = CbProbeHeig.Checked
        Me.SaCond = CbSaCond.Checked

        '設定を保存する
        Call Me.StoreDataCompCond()

        Me.Close()
    End Sub

    ''' <summary>
    ''' 処理内容       :   キャンセルボタン押下時のイベントです。
    ''' </summary>
    ''' <remarks>
    ''' 作成日         :   2013/09/19
    ''' </remarks>
    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' 処理内容       :   最後に使ったデータ比較設定を読み込みます
    ''' </summary>
    ''' <remarks>
    ''' 作成日         :   2013/09/19
    ''' </remarks>
    Private Sub LoadDataCompCond()
        Try
            'データ比較設定定数を初期化します。
            Me.StartPoint = False
            Me.ProbeHeight = False
            Me.SaCond = False

            ' The expected content is three Boolean.ToString values separated by commas, such as
            ' "True,False,True", which CBool parses back.
            Dim data() As String = System.IO.File.ReadAllText(CondFileName, Encoding.UTF8).Split(","c)
            Me.StartPoint = CBool(data(0))
            Me.ProbeHeight = CBool(data(1))
            Me.SaCond = CBool(data(2))
        Catch ex As Exception
            '(例外対応)
            '読み込みに失敗した場合、ファイルを新規作成する。
            Call Me.StoreDataCompCond()
        End Try
    End Sub

    ''' <summary>
    ''' 処理内容       :   最後に使ったデータ比較設定を保持します
    ''' </summary>
    ''' <remarks>
    ''' 作成日         :   2013/09/19
    ''' </remarks>
    Private Sub StoreDataCompCond()
        ' Produces the same comma-separated layout that LoadDataCompCond splits and parses.
        Dim data As String = Me.StartPoint.ToString & "," & Me.ProbeHeight.ToString & "," & Me.SaCond.ToString

        System.IO.File.WriteAllText(CondFileName, data, Encoding.UTF8)
    End Sub
End Class
