''' <summary>
''' Lists one summary row per chosen data file in a grid. The button opens a multi-select dialog and
''' passes the names to Add_Files, which reads hour 0 of each file through RapFileControl. Each row
''' is built from the date and coordinate globals that this read leaves behind.
''' </summary>
Public Class frm_RapInfo

    Private pDataGridView As New clsDataGridView

    Private Sub frm_RapInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pDataGridView.Init_DataGridView(Me.DataGridView1)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim ofdZENVALORFile As New OpenFileDialog
        ofdZENVALORFile.Filter = _
            "SWTファイル(*.ZENVALOR;*.ZENVALOR)|*.zenvalor;*.zenvalor|SW2ファイル(*.SW2;*.SW2)|*.sw2;*.sw2|SW3ファイル(*.SW3;*.SW3)|*.sw3;*.sw3|CSVファイル(*.CSV;*.CSV)|*.csv;*.csv|すべてのファイル(*.*)|*.*"
        ofdZENVALORFile.Title = "開くファイルを選択してください"
        ofdZENVALORFile.Multiselect = True
        If ofdZENVALORFile.ShowDialog() = DialogResult.OK Then
            Add_Files(ofdZENVALORFile.FileNames)
        End If
    End Sub

    '// ファイルごとに0時間目を読み、1行ずつ追加
    Friend Sub Add_Files(ByVal aFiles() As String)
        Dim pCnt As Integer
        Dim pRtn As Integer
        For Each pFile As String In aFiles
            pCnt = 1
            ' A CSV file counts as one hour and is read directly; other formats are first asked
            ' for their hour count, then converted for hour 0 into ZENVALOR_Temp.CSV under the
            ' user path.
            If RapFileControl.Get_File_GetExtension(pFile).ToUpper() = ".CSV" Then
                pRtn = RapFileControl.FileRead_RAP_Data(pFile, 0)
            Else
                pCnt = RapFileControl.Get_TimeIndex_MaxCount(pFile)
                pRtn = RapFileControl.Read_RAP_DataFile(pFile, RapFileControl.Get_UserPath() & "\ZENVALOR_Temp.CSV", 0, 0)
            End If
            ' A negative return gives a red row with only the name and "読み込めません", and the loop
            ' goes on with the next file.
            If pRtn < 0 Then
                pDataGridView.Add_DataGridView1(DataGridView1, Color.Red, RapFileControl.Get_File_Name(pFile), "読み込めません", "", "", "")
            Else
                ' Each range shows the first and last coordinate with four decimals and then the
                ' point count, for example "35.0000～36.0000 (11)"; the values are globals, so they
                ' are the ones this file's read just set.
                pDataGridView.Add_DataGridView1(DataGridView1, Color.White, RapFileControl.Get_File_Name(pFile), _
                    RapFileControl.gRAP_DateTime, CStr(pCnt), _
                    RapFileControl.gIdo_XYData(0).ToString("0.0000") & "～" & RapFileControl.gIdo_XYData(RapFileControl.gIdo_Cnt - 1).ToString("0.0000") & " (" & RapFileControl.gIdo_Cnt & ")", _
                    RapFileControl.gKeido_XYData(0).ToString("0.0000") & "～" & RapFileControl.gKeido_XYData(RapFileControl.gKeido_Cnt - 1).ToString("0.0000") & " (" & RapFileControl.gKeido_Cnt & ")")
            End If
        Next
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub
End Class
