''' <summary>
''' Drives frm_View and frm_RapInfo directly on small matrix files, checking their combo box, date
''' label and grids. frm_View is filled through Load_File, which shows the first hour and lists one
''' cmbTime entry per hour, after which Load_Hour switches hours; a failed or refused load must
''' leave no grid columns and a blank label. frm_RapInfo is shown before Add_Files so its Load
''' handler has prepared the grid, and each added file becomes one summary row.
''' </summary>
Public Class ViewTests

    ''' <summary>
    ''' Three longitudes; with the latitude column the grid gets four columns.
    ''' </summary>
    Private Const Lon As String = ",139.0000,139.0125,139.0250" & vbCrLf
    ''' <summary>
    ''' Column 3 of row 1 holds 17 here and 27 in Hour1, so that one cell tells which hour is shown.
    ''' </summary>
    Private Const Hour0 As String = "2008/01/01 00:00" & vbCrLf & Lon & "36.0000,12,15,18" & vbCrLf & "35.9917,11,14,17" & vbCrLf
    Private Const Hour1 As String = "2008/01/01 01:00" & vbCrLf & Lon & "36.0000,22,25,28" & vbCrLf & "35.9917,21,24,27" & vbCrLf

    Private Shared Function Temp(ByVal aName As String, ByVal aText As String) As String
        Dim pDir As String = Path.Combine(Path.GetTempPath(), "BelviRoViewTests")
        ' The folder is not cleared, so each fixture simply overwrites its file by name.
        Directory.CreateDirectory(pDir)
        File.WriteAllText(Path.Combine(pDir, aName), aText)
        Return Path.Combine(pDir, aName)
    End Function

    Private Shared Function RowText(ByVal g As DataGridView, ByVal r As Integer) As String
        Dim s As String = ""
        For Each c As DataGridViewCell In g.Rows(r).Cells
            ' Concatenating with & turns numeric cell values into text for the comparison.
            s &= c.Value & "|"
        Next
        Return s
    End Function

    <Fact>
    Public Sub View_ShowsHour0ThenPickedHour1()
        Using f As New frm_View
            Assert.Equal(0, f.Load_File(Temp("R2008101.ZENVALOR", Hour0 & vbCrLf & Hour1)))
            Assert.Equal(2, f.cmbTime.Items.Count)
            Assert.Equal("2008/01/01 00:00", f.lblDateTime.Text)
            Assert.Equal(4, f.DataGridView1.ColumnCount)
            Assert.Equal("139.0250", f.DataGridView1.Columns(3).HeaderText)
            ' The latitude column keeps the file's text, while data cells hold Doubles.
            Assert.Equal("35.9917", f.DataGridView1(0, 1).Value)
            Assert.Equal(17.0, f.DataGridView1(3, 1).Value)
            Assert.Equal(0, f.Load_Hour(1))
            Assert.Equal("2008/01/01 01:00", f.lblDateTime.Text)
            Assert.Equal(27.0, f.DataGridView1(3, 1).Value)
        End Using
    End Sub

    <Fact>
    Public Sub View_UnreadableFileLeavesNoGrid()
        Using f As New frm_View
            Assert.Equal(0, f.Load_File(Temp("good.CSV", Hour1)))
            Assert.Equal(21.0, f.DataGridView1(1, 1).Value)
            ' Loading a good file first shows that a failed load also clears the grid already on
            ' screen.
            Assert.True(f.Load_File(Temp("bad.CSV", "not a matrix" & vbCrLf)) < 0)
            Assert.Equal(0, f.DataGridView1.ColumnCount)
            Assert.Equal("", f.lblDateTime.Text)
        End Using
    End Sub

    <Fact>
    Public Sub View_TrialRefusesOtherDayThan1January()
        Dim pTemp As String = Path.Combine(RapFileControl.Get_UserPath(), "ZENVALOR_Temp.CSV")
        ' In this mode a file whose hour is not 1 January is refused with DEMO_REFUSED, and no
        ' ZENVALOR_Temp.CSV may be left in the user path.
        mocComParameter.gVersion_Demo = True
        Using f As New frm_View
            Assert.Equal(frm_View.DEMO_REFUSED, f.Load_File(Temp("R2008102.ZENVALOR", Hour0.Replace("01/01", "01/02"))))
            Assert.Equal(0, f.DataGridView1.ColumnCount)
            Assert.Equal("", f.lblDateTime.Text)
            Assert.False(File.Exists(pTemp))
        End Using
    End Sub

    <Fact>
    Public Sub RapInfo_ListsTwoFiles()
        Using f As New frm_RapInfo
            f.Show()
            ' Load has set up the grid once; setting it up again must not fail.
            Call New clsDataGridView().Init_DataGridView(f.DataGridView1)
            f.Add_Files({Temp("R2008101.SW2", Hour0 & vbCrLf & Hour1), Temp("one.CSV", Hour1)})
            Dim g As DataGridView = f.DataGridView1
            Assert.Equal(2, g.Rows.Count)
            ' Each row gives the number, file name, first hour, hour count, then latitude and
            ' longitude ranges with their counts; the one-hour CSV shows 01:00 and a count of 1.
            Assert.Equal("1|R2008101.SW2|2008/01/01 00:00|2|36.0000～35.9917 (2)|139.0000～139.0250 (3)|", RowText(g, 0))
            Assert.Equal("2|one.CSV|2008/01/01 01:00|1|36.0000～35.9917 (2)|139.0000～139.0250 (3)|", RowText(g, 1))
        End Using
    End Sub
End Class
