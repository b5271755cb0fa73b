''' <summary>
''' Edits a latitude/longitude range held in shared globals: Load places the form at gLocationXY and
''' copies the four glbl range values into the text boxes; OK writes the trimmed texts back and sets
''' gOk_CancelFlag to True; Cancel sets the flag to False and leaves the globals unchanged.
''' </summary>
Public Class frm_IdoKeido

    Private Sub frm_IdoKeido_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Location = gLocationXY
        Me.txtIdoSt.Text = glblIdoSt
        Me.txtIdoEd.Text = glblIdoEd
        Me.txtKeidoSt.Text = glblKeidoSt
        Me.txtKeidoEd.Text = glblKeidoEd
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        glblIdoSt = Me.txtIdoSt.Text.Trim()
        glblIdoEd = Me.txtIdoEd.Text.Trim()
        glblKeidoSt = Me.txtKeidoSt.Text.Trim()
        glblKeidoEd = Me.txtKeidoEd.Text.Trim()
        gOk_CancelFlag = True
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        gOk_CancelFlag = False
        Me.Close()
    End Sub
End Class
