' Manages the option controls of the area-selection form: the coordinate range with its "*"
' wildcard, which controls show for each output type, the start and end date combos, and saving
' everything to the ini file. Date combos are validated with clsCommon.IsDate, and a change to the
' start year or month fills in a matching end date. The coordinate range can be edited directly or
' through the frm_IdoKeido dialog, which trades values with this form through the glbl* variables
' and gOk_CancelFlag. Button4 writes the system keys and then the data keys through IniFile before
' closing the form.
Option Strict OFF
Option Explicit ON

Imports System.Math
Imports System.Double

Partial Public Class frm_AreaSelect
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the latitude and longitude grid arrays and their counts that Get_Ido_Keido_Counts
    ''' scans.
    ''' </summary>
    Private clsRapFile As RapFileControl  'RapFileControlクラス
    ''' <summary>
    ''' Supplies IsDate, which every date combo handler calls before acting.
    ''' </summary>
    Private clsCommon As clsComParameter

    ' すべてのサブディレクトリから読込チェックボックス
    Private Sub chkAllArea_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllArea.CheckedChanged
        ' When checked, "*" goes into all four range boxes and Button4 saves them as is.
        ' Unchecking reloads the boxes from pIdoSt through pKeidoEd, not from whatever was typed
        ' before checking.
        If chkAllArea.Checked = True Then 'チェックが付けられた場合

            txtIdoSt.Text = "*"
            txtIdoEd.Text = "*"
            txtKeidoSt.Text = "*"
            txtKeidoEd.Text = "*"
            toolLblMsg1.Text = "すべてが設定されました。"
        Else                              'チェックがはずされた場合
            txtIdoSt.Text = pIdoSt.ToString()
            txtIdoEd.Text = pIdoEd.ToString()
            txtKeidoSt.Text = pKeidoSt.ToString()
            txtKeidoEd.Text = pKeidoEd.ToString()
            toolLblMsg1.Text = "個別設定に変更しました。"
        End If
        ' Lets the status label repaint at once.
        Application.DoEvents()
    End Sub

    Private Sub Button4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim aStartDay As String = ""
        Dim aEndDay As String = ""
        Dim aJapan2World As String = ""
        ' Option Strict Off turns the integer index into a string, so index 2 is stored as "2".
        Dim aOutType As String = cmbOutType.SelectedIndex
        Dim aSaveIdoDir As String = "0"

        ' Gives 0 for none, 1 for latitude and 2 for longitude. The longitude check runs last and
        ' would win if both were checked, though the checkbox handlers keep them exclusive.
        If chkSaveIdoDir.Checked Then aSaveIdoDir = "1"
        If chkSaveKeidoDir.Checked Then aSaveIdoDir = "2"

        Call IniFile.WriteIniSystem_Key(txtDir.Text, txtSubFile.Text, _
                     txtDir2.Text, aOutType, aSaveIdoDir)

        aJapan2World = "0"
        If chkJapan2World.Checked Then aJapan2World = "1"

        ' aOutType is reused as the delete flag only after WriteIniSystem_Key has stored the
        ' output type. Moving this above that call would save the flag in place of the type.
        aOutType = "0"
        If chkDelFlag.Checked Then aOutType = "1"

        ' Joins the trimmed combo texts as year/month/day, so month "4" and day "1" give "…/4/1".
        ' Nothing here pads or revalidates the parts.
        aStartDay = cmbSt1.Text.Trim & "/" & cmbSt2.Text.Trim & "/" & cmbSt3.Text.Trim
        aEndDay = cmbEd1.Text.Trim & "/" & cmbEd2.Text.Trim & "/" & cmbEd3.Text.Trim



        ' aSaveIdoDir is reused again, now as the all-area flag for the data keys.
        aSaveIdoDir = "0"
        If chkAllArea.Checked Then aSaveIdoDir = "1"

        Call IniFile.WriteIniData_Key(txtDIdo.Text, txtDKeido.Text, _
                        aJapan2World, aOutType, _
                        aStartDay, aEndDay, _
                        aSaveIdoDir, _
                        txtIdoSt.Text, txtIdoEd.Text, _
                        txtKeidoSt.Text, txtKeidoEd.Text)

        Me.Close()

    End Sub

    Private Sub cmbOutType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbOutType.SelectedIndexChanged
        ' Index 1 shows only the three save-directory boxes, and index 2 shows only the
        ' txtDIdo/txtDKeido pair with their labels. Index 0 and any other value hide them all.
        ' Hidden checkboxes keep their Checked state, and Button4 still reads and saves it.
        If cmbOutType.SelectedIndex = 0 Then
            '日本測地系
            txtDIdo.Visible = False
            txtDKeido.Visible = False
            lblIdo.Visible = False
            lblKeido.Visible = False
            chkSaveNoDir.Visible = False
            chkSaveIdoDir.Visible = False
            chkSaveKeidoDir.Visible = False
        ElseIf cmbOutType.SelectedIndex = 1 Then
            '世界測地系(度)
            txtDIdo.Visible = False
            txtDKeido.Visible = False
            lblIdo.Visible = False
            lblKeido.Visible = False
            chkSaveNoDir.Visible = True
            chkSaveIdoDir.Visible = True
            chkSaveKeidoDir.Visible = True
        ElseIf cmbOutType.SelectedIndex = 2 Then
            '世界測地系(度分)
            txtDIdo.Visible = True
            txtDKeido.Visible = True
            lblIdo.Visible = True
            lblKeido.Visible = True
            chkSaveNoDir.Visible = False
            chkSaveIdoDir.Visible = False
            chkSaveKeidoDir.Visible = False
        Else
            '(旧)経緯度(度分)
            txtDIdo.Visible = False
            txtDKeido.Visible = False
            lblIdo.Visible = False
            lblKeido.Visible = False
            chkSaveNoDir.Visible = False
            chkSaveIdoDir.Visible = False
            chkSaveKeidoDir.Visible = False
        End If
    End Sub

    Private Sub txtSubFile_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSubFile.SelectedIndexChanged
        ' ZENVALOR, SW2 and SW3 force the datum conversion on. CSV hides the conversion and clears the
        ' delete flag. Any other text leaves both as they were.
        If txtSubFile.Text.Trim() = "ZENVALOR" Then
            chkJapan2World.Visible = True
            chkJapan2World.Checked = True
        ElseIf txtSubFile.Text.Trim() = "SW2" Then
            chkJapan2World.Visible = True
            chkJapan2World.Checked = True
        ElseIf txtSubFile.Text.Trim() = "SW3" Then
            chkJapan2World.Visible = True
            chkJapan2World.Checked = True
        ElseIf txtSubFile.Text.Trim() = "CSV" Then
            chkJapan2World.Checked = False
            chkJapan2World.Visible = False
            chkDelFlag.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Turns a latitude and longitude range into grid index spans and shows the number of rows and
    ''' columns in txtIdoCnt and txtKeidoCnt.
    ''' </summary>
    Private Sub Get_Ido_Keido_Counts(ByVal aIdo_Start As Double, _
                                     ByVal aKeido_Start As Double, _
                                     ByVal aIdo_End As Double, _
                                     ByVal aKeido_End As Double)
        Dim i As Integer
        Dim aIdo_StartCnt As Integer
        Dim aIdo_EndCnt As Integer
        Dim aKeido_StartCnt As Integer
        Dim aKeido_EndCnt As Integer
        Dim aIdoCnt As Integer
        Dim aKeidoCnt As Integer

        ' Any exception, for instance from an unset clsRapFile, is swallowed, and the two count
        ' boxes then keep their old text.
        Try
            ' 緯度の開始カウントを求める
            aIdo_StartCnt = 0
            ' Scans from index 0 while values are >= the bound and stops at the first smaller one,
            ' so the array is taken to be descending. The result is the last index of that leading
            ' run, or 0 if element 0 already fails. With data 36.0, 35.5, 35.0, 34.5 and a start
            ' of 35.5, the start index is 1.
            For i = 0 To clsRapFile.gIdo_Cnt - 1
                If clsRapFile.gIdo_XYData(i) >= aIdo_Start Then
                    aIdo_StartCnt = i
                Else
                    Exit For
                End If
                ' Yields to the message loop on each element so long arrays don't freeze the form.
                Application.DoEvents()
            Next

            ' 緯度の終了カウントを求める
            aIdo_EndCnt = 0
            For i = 0 To clsRapFile.gIdo_Cnt - 1
                ' The 1e-9 margin keeps an end value that matches a grid point, give or take
                ' rounding, inside the range. With the data above and an end of 35.0, the end
                ' index is 2 and the latitude count is 2 - 1 + 1 = 2.
                If clsRapFile.gIdo_XYData(i) >= (aIdo_End - 0.000000001#) Then
                    aIdo_EndCnt = i
                Else
                    Exit For
                End If
                Application.DoEvents()
            Next

            ' 経度の開始カウントを求める
            aKeido_StartCnt = 0
            ' Mirrors the latitude scan with <=, so the longitude array is taken to be ascending.
            For i = 0 To clsRapFile.gKeido_Cnt - 1
                If clsRapFile.gKeido_XYData(i) <= aKeido_Start Then
                    aKeido_StartCnt = i
                Else
                    Exit For
                End If
                Application.DoEvents()
            Next

            ' 経度の終了カウントを求める
            aKeido_EndCnt = 0
            For i = 0 To clsRapFile.gKeido_Cnt - 1
                ' The margin is added here, not subtracted, because the longitude values rise.
                If clsRapFile.gKeido_XYData(i) <= (aKeido_End + 0.000000001#) Then
                    aKeido_EndCnt = i
                Else
                    Exit For
                End If
                Application.DoEvents()
            Next

            ' 緯度のカウントを求める
            aIdoCnt = aIdo_EndCnt - aIdo_StartCnt + 1
            ' 経度のカウントを求める
            aKeidoCnt = aKeido_EndCnt - aKeido_StartCnt + 1

            ' 緯度のカウントを画面に設定する
            txtIdoCnt.Text = aIdoCnt.ToString().Trim()
            ' 経度のカウントを画面に設定する
            txtKeidoCnt.Text = aKeidoCnt.ToString().Trim()

            Application.DoEvents()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim cFrmIdoKeido As New frm_IdoKeido()

        ' Seeds the dialog through the shared globals with the current trimmed box texts.
        glblIdoSt = txtIdoSt.Text.Trim()
        glblIdoEd = txtIdoEd.Text.Trim()
        glblKeidoSt = txtKeidoSt.Text.Trim()
        glblKeidoEd = txtKeidoEd.Text.Trim()


        Application.DoEvents()
        '親フォームの中心に表示
        gLocationXY = Me.Location()
        ' The modal dialog is centered using gLocationXY, which is set just before. gOk_CancelFlag
        ' reports whether it was confirmed.
        cFrmIdoKeido.ShowDialog()
        ' キャンセルボタン押下の場合
        If gOk_CancelFlag = False Then
            ' On cancel the range boxes keep their earlier text.
            Application.DoEvents()
            cFrmIdoKeido.Dispose()
            Exit Sub
        Else
        End If

        ' 緯度開始の設定
        txtIdoSt.Text = glblIdoSt.Trim()
        ' 緯度終了の設定
        txtIdoEd.Text = glblIdoEd.Trim()
        ' 経度開始の設定
        txtKeidoSt.Text = glblKeidoSt.Trim()
        ' 経度終了の設定
        txtKeidoEd.Text = glblKeidoEd.Trim()

        Application.DoEvents()
        cFrmIdoKeido.Dispose()
        Exit Sub

    End Sub

    ' 開始日付の年の選択変更時
    Private Sub cmbSt1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSt1.SelectedIndexChanged
        Try
            toolLblMsg1.Text = ""
            ' The check uses the month and day still showing, so a new year is accepted only if it
            ' forms a valid date with them. The reset below runs only when the check passes.
            If clsCommon.IsDate(cmbSt1.Text, cmbSt2.Text, cmbSt3.Text) = False Then
                toolLblMsg1.Text = "開始日付が正しくありません。"
                cmbSt3.Focus()
                Exit Sub
            End If

            ' Picking a year selects that whole year, from 1/1 to 12/31.
            cmbSt2.Text = "1"
            cmbSt3.Text = "1"
            cmbEd1.Text = cmbSt1.Text.Trim()
            cmbEd2.Text = "12"
            cmbEd3.Text = "31"

        Catch ex As Exception
            toolLblMsg1.Text = "開始日付が正しくありません。"
            cmbSt3.Focus()
        End Try

    End Sub

    ' 開始日付の月の選択変更時
    Private Sub cmbSt2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSt2.SelectedIndexChanged
        Try
            Dim i As Integer

            toolLblMsg1.Text = ""
            If clsCommon.IsDate(cmbSt1.Text, cmbSt2.Text, cmbSt3.Text) = False Then
                toolLblMsg1.Text = "開始日付が正しくありません。"
                cmbSt3.Focus()
                Exit Sub
            End If

            ' The strings are converted to integers implicitly. Month 2 of a leap year gives 29,
            ' so the end date becomes the last day of the start month. Text that isn't a number
            ' throws and lands in the Catch.
            i = System.DateTime.DaysInMonth(cmbSt1.Text.Trim(), cmbSt2.Text.Trim())
            cmbEd1.Text = cmbSt1.Text.Trim()
            cmbEd2.Text = cmbSt2.Text.Trim()
            cmbEd3.Text = i.ToString().Trim()

        Catch ex As Exception
            toolLblMsg1.Text = "開始日付が正しくありません。"
            cmbSt3.Focus()
        End Try
    End Sub

    ' 開始日付の日の選択変更時
    Private Sub cmbSt3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSt3.SelectedIndexChanged
        ' Only validates the start date and leaves the end date as it is.
        Try
            toolLblMsg1.Text = ""
            If clsCommon.IsDate(cmbSt1.Text, cmbSt2.Text, cmbSt3.Text) = False Then
                toolLblMsg1.Text = "開始日付が正しくありません。"
                cmbSt3.Focus()
                Exit Sub
            End If

        Catch ex As Exception
            toolLblMsg1.Text = "開始日付が正しくありません。"
            cmbSt3.Focus()
        End Try
    End Sub

    ' 終了日付の選択変更時
    Private Sub cmbEd1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbEd1.SelectedIndexChanged
        ' Checks only that the end date is itself a valid date. It is not compared with the start
        ' date.
        Try
            toolLblMsg1.Text = ""
            If clsCommon.IsDate(cmbEd1.Text, cmbEd2.Text, cmbEd3.Text) = False Then
                toolLblMsg1.Text = "終了日付が正しくありません。"
                cmbEd3.Focus()
                Exit Sub
            End If

        Catch ex As Exception
            toolLblMsg1.Text = "終了日付が正しくありません。"
            cmbEd3.Focus()
        End Try

    End Sub

    Private Sub chkStop_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkStop.CheckedChanged
        If chkStop.Checked = True Then
            lblMsg03.ForeColor = System.Drawing.Color.Red
            lblMsg03.Text = "抽出変換を中止します。"

            ' Sets the shared stop flag.
            gEXEC_Stop_Flag = True  ' 実行中止設定
        Else
            lblMsg03.ForeColor = System.Drawing.Color.Black
            lblMsg03.Text = ""

            gEXEC_Stop_Flag = False  ' 実行中止解除
        End If
        Application.DoEvents()

    End Sub

    Private Sub chkSaveNoDir_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSaveNoDir.CheckedChanged
        If chkSaveNoDir.Checked Then
            ' Clearing the other two boxes fires their handlers, but those act only when checked,
            ' so nothing cascades. All three may be left unchecked.
            chkSaveIdoDir.Checked = False
            chkSaveKeidoDir.Checked = False
        End If
    End Sub

    Private Sub chkSaveIdoDir_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSaveIdoDir.CheckedChanged
        If chkSaveIdoDir.Checked Then
            ' Same exclusivity rule as chkSaveNoDir, seen from the latitude option.
            chkSaveKeidoDir.Checked = False
            chkSaveNoDir.Checked = False
        End If
    End Sub

    Private Sub chkSaveKeidoDir_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSaveKeidoDir.CheckedChanged
        If chkSaveKeidoDir.Checked Then
            ' Same exclusivity rule, seen from the longitude option.
            chkSaveIdoDir.Checked = False
            chkSaveNoDir.Checked = False
        End If
    End Sub
End Class
