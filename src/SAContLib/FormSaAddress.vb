' Lets the user pick an SA definition and an address for it, then stores the chosen conditions on
' FormSaContLib.ContSA. When the form is shown, it searches for a SaDefine folder and fills the
' dropdown with the names found there. Choosing a name in the dropdown loads that definition into
' the address control. OK keeps the dialog open until the control yields a non-empty address.
Option Strict On

Imports System.Reflection
Imports System.IO
Imports System.Windows.Forms

Partial Friend Class FormSaAddress

    Private Const FindDirName As String = "SaDefine"

    Private Shared ReadOnly thisAsm As Assembly = System.Reflection.Assembly.GetExecutingAssembly

    Private Shared ReadOnly thisDir As String = System.IO.Path.GetDirectoryName(thisAsm.Location)

    ''' <summary>
    ''' The search starts two levels above the assembly folder. For example, an assembly in
    ''' ...\app\bin\Debug is searched from ...\app, so sibling folders are included.
    ''' </summary>
    Private Shared ReadOnly searchDir As DirectoryInfo = Directory.GetParent(thisDir).Parent

    Protected Overrides Sub OnShown(e As EventArgs)
        MyBase.OnShown(e)

        '親ディレクトリと兄弟SaDefineディレクトリを検索
        Dim foundpath As String = String.Empty

        Dim dirs As DirectoryInfo() = Nothing
        Try
            ' Only the first match (dirs(0)) is used when several SaDefine folders exist.
            dirs = searchDir.GetDirectories(FindDirName, SearchOption.AllDirectories)
        Catch ex As UnauthorizedAccessException
            ' A folder that may not be read ends the search, and the user is asked instead.
        End Try
        If dirs Is Nothing OrElse dirs.Length = 0 Then
            '見つからなかったらユーザー尋問
            Using folderDiag As New FolderBrowserDialog
                ' The dialog opens at the entry assembly's folder. If it is cancelled, foundpath
                ' stays empty and the dropdown is left untouched.
                folderDiag.SelectedPath = Path.GetDirectoryName(Assembly.GetEntryAssembly().Location)
                If folderDiag.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                    foundpath = folderDiag.SelectedPath
                End If
            End Using
        Else
            foundpath = dirs(0).FullName
        End If

        '見つかった場所からデータファイル一覧取得、プルダウンに設定
        If Not String.IsNullOrEmpty(foundpath) Then
            Dim saNames As String() = SaContUtil.GetSaNames(foundpath)

            'プルダウンに設定
            cbSelectSA.Items.Clear()
            If 0 < saNames.Count Then
                For Each nm As String In saNames
                    cbSelectSA.Items.Add(nm)
                Next

                ' Setting SelectedIndex raises SelectedIndexChanged, which loads the first
                ' definition. A name already in the text box is kept.
                If cbSelectSA.Text = String.Empty Then
                    cbSelectSA.SelectedIndex = 0
                End If

            End If

        End If

    End Sub

    Private Sub cbSelectSA_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbSelectSA.SelectedIndexChanged

        ControlSaAddress1.Enabled = False
        ' Lets the disabled state be drawn before SaName is assigned.
        Application.DoEvents()

        FormSaContLib.ContSA.SaName = cbSelectSA.Text

        ' The name is read back to confirm it was accepted. If it differs, the address control
        ' stays disabled.
        If FormSaContLib.ContSA.SaName = cbSelectSA.Text Then

            ControlSaAddress1.SaDef = FormSaContLib.ContSA.SaDef
            ControlSaAddress1.SaCond = FormSaContLib.ContSA.SaCond
            ControlSaAddress1.Enabled = True

        End If

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim cond As ClassSaParameter = ControlSaAddress1.SaCond
        ' An empty or invalid address leaves Addr "" after its message; the dialog stays open.
        If cond Is Nothing OrElse cond.Addr = "" Then Return
        FormSaContLib.ContSA.SaCond = cond
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

    End Sub

End Class
