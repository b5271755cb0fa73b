' Lets the user pick an output folder and stores it in the shared DEF_OUTPUT_DIR, pSavePath and
' txtDir2.
Partial Public Class frm_AreaSelect
    Inherits System.Windows.Forms.Form

    Private pSavePath As String

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim fdlgWsp As New FolderBrowserDialog
        fdlgWsp.Description = "SWTファイルの親フォルダを指定してください。"
        fdlgWsp.RootFolder = System.Environment.SpecialFolder.Desktop

        fdlgWsp.SelectedPath = DEF_OUTPUT_DIR & "\"
        fdlgWsp.ShowNewFolderButton = False

        If fdlgWsp.ShowDialog(Me) = DialogResult.OK Then
            ' Only OK replaces the shared DEF_OUTPUT_DIR, trimmed; on Cancel it and pSavePath keep
            ' their old values.
            DEF_OUTPUT_DIR = fdlgWsp.SelectedPath.Trim '選択したフォルダを取得

            pSavePath = DEF_OUTPUT_DIR
            txtDir2.Text = DEF_OUTPUT_DIR.Trim

        End If

        ' Focus moves on for both OK and Cancel.
        cmbOutType.Focus()
    End Sub

End Class
