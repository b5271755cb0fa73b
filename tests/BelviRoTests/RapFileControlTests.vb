''' <summary>
''' Exercises RapFileControl's reading of hourly rain matrices and its area-extraction modes against
''' small CSV fixtures written to a temp folder. Each test loads a matrix with FileRead_RAP_Data or
''' Read_RAP_DataFile into shared fields (gRAP_DateTime, the gIdo/gKeido arrays, gRAP_Data), then
''' calls an extraction routine that works from those fields, so the load must come first. Shared
''' switches such as gJapan2World, gDIdoCnt and gDKeidoCnt are set back in Finally blocks, so a
''' failed assertion does not leave them changed for later tests. Output files are compared as text
''' through Lines.
''' </summary>
Public Class RapFileControlTests

    ''' <summary>
    ''' Header row: an empty corner cell, then four longitudes 0.0125 apart.
    ''' </summary>
    Private Const Lon As String = ",139.0000,139.0125,139.0250,139.0375" & vbCrLf
    ''' <summary>
    ''' Three latitude rows holding 1 to 12, so each value gives its cell's position: row r, column
    ''' c (from zero) holds 4r+c+1.
    ''' </summary>
    Private Const Hour0 As String = "2008/01/01 00:00" & vbCrLf & Lon & "36.0000,1,2,3,4" & vbCrLf & "35.9917,5,6,7,8" & vbCrLf & "35.9833,9,10,11,12" & vbCrLf
    ''' <summary>
    ''' Same grid with every value raised by 100, so a result in the hundreds shows that the second
    ''' hour was read.
    ''' </summary>
    Private Const Hour1 As String = "2008/01/01 01:00" & vbCrLf & Lon & "36.0000,101,102,103,104" & vbCrLf & "35.9917,105,106,107,108" & vbCrLf & "35.9833,109,110,111,112" & vbCrLf

    ' A fresh folder holding one file.
    Private Shared Function Temp(ByVal aName As String, ByVal aText As String) As String
        Dim pDir As String = Path.Combine(Path.GetTempPath(), "BelviRoRapTests")
        ' Clearing the folder keeps the file counts asserted later limited to this test's own
        ' outputs.
        If Directory.Exists(pDir) Then Directory.Delete(pDir, True)
        Directory.CreateDirectory(pDir)
        File.WriteAllText(Path.Combine(pDir, aName), aText)
        Return Path.Combine(pDir, aName)
    End Function

    Private Shared Function Lines(ByVal aFile As String) As String
        ' Both CRLF and bare LF become a bar, so expected strings ignore the line ending the
        ' writer uses; a trailing bar marks the final line break.
        Return File.ReadAllText(aFile).Replace(vbCrLf, "|").Replace(vbLf, "|")
    End Function

    <Fact>
    Public Sub Read_DataFileHourAndCsv()
        ' Two hours in one file, separated by a blank line.
        Dim f As String = Temp("X2008101.ZENVALOR", Hour0 & vbCrLf & Hour1)
        Dim c As String = Path.Combine(Path.GetDirectoryName(f), "OUT.CSV")
        Assert.Equal(2, RapFileControl.Get_TimeIndex_MaxCount(f))
        ' Hours are indexed 0 and 1, so index 2 is past the end and must fail.
        Assert.True(RapFileControl.Read_RAP_DataFile(f, c, 2, 0) < 0)
        Assert.Equal(0, RapFileControl.Read_RAP_DataFile(f, c, 1, 0))
        Assert.Equal("2008/01/01 01:00", RapFileControl.gRAP_DateTime)
        Assert.Equal({36.0, 35.9917, 35.9833}, RapFileControl.gIdo_XYData)
        Assert.Equal({139.0, 139.0125, 139.025, 139.0375}, RapFileControl.gKeido_XYData)
        Assert.Equal(3, RapFileControl.gIdo_Cnt)
        ' Latitudes descend, so the step is 35.9917 - 36.0000 = -0.0083.
        Assert.Equal(-0.0083, RapFileControl.gIdo_Dt, 9)
        Assert.Equal(0.0125, RapFileControl.gKeido_Dt, 9)
        ' Row 1 is latitude 35.9917 and column 3 is longitude 139.0375, which holds 108 in the
        ' second hour.
        Assert.Equal(108.0, RapFileControl.gRAP_Data(1, 3))
        ' Overwriting the CSV with just the first hour checks that FileRead_RAP_Data replaces the
        ' hour and the grid left by the previous read.
        File.WriteAllText(c, Hour0)
        Assert.Equal(0, RapFileControl.FileRead_RAP_Data(c, 0))
        Assert.Equal("2008/01/01 00:00", RapFileControl.gRAP_DateTime)
        Assert.Equal(4, RapFileControl.gKeido_Cnt)
        Assert.Equal(8.0, RapFileControl.gRAP_Data(1, 3))
        Assert.Equal(-1, RapFileControl.FileRead_RAP_Data(c & "X", 0))
    End Sub

    <Fact>
    Public Sub Type0_MatrixOfSelection_WithAndWithoutDatumMove()
        Dim f As String = Temp("IN.CSV", Hour0)
        RapFileControl.FileRead_RAP_Data(f, 0)
        Dim aDir As String = Path.GetDirectoryName(f)
        ' Bounds in reverse order, the east one computed as the form does.
        RapFileControl.Get_Area_RainData0(aDir & "\X.CSV", 35.9917, 139.0 + 0.0125 * 3, 36.0, 139.0125, 0, "0")
        Assert.Equal("2008/01/01 00:00|,139.0125,139.025,139.0375|36,2,3,4|35.9917,6,7,8|", Lines(aDir & "\20080101_0000.CSV"))
        RapFileControl.gJapan2World = True
        Try
            ' Equal corners select the single cell (36, 139), value 1; shifted, its coordinates
            ' come to 36.003178996 and 138.996839655, written as 36.003179 and 138.99684.
            RapFileControl.Get_Area_RainData0(aDir & "\X.CSV", 36.0, 139.0, 36.0, 139.0, 0, "0")
        Finally
            RapFileControl.gJapan2World = False
        End Try
        ' 36 - 0.00010695*36 + 0.000017464*139 + 0.0046017; 139 - 0.000046038*36 - 0.000083043*139 + 0.010040
        Assert.Equal("2008/01/01 00:00|,138.99684|36.003179,1|", Lines(aDir & "\20080101_0000.CSV"))
    End Sub

    <Fact>
    Public Sub Type1A_TwoHoursSplitPerPoint()
        Dim f As String = Temp("IN.CSV", Hour0)
        Dim aDir As String = Path.GetDirectoryName(f)
        File.WriteAllText(aDir & "\IN1.CSV", Hour1)
        ' Each hour is loaded and then appended to TEMP.CSV, building one table: a latitude header
        ' row, a longitude header row, and one row per hour.
        For Each h As String In {f, aDir & "\IN1.CSV"}
            RapFileControl.FileRead_RAP_Data(h, 0)
            RapFileControl.Get_Area_RainData1A(aDir & "\X.CSV", 36.0, 139.0125, 35.9917, 139.025, 1, "0")
        Next
        ' A 2x2 selection gives four points, values 2, 3, 6, 7 in the first hour and 102, 103,
        ' 106, 107 in the second.
        Assert.Equal(",,36,36,35.9917,35.9917|,,139.0125,139.025,139.0125,139.025|2008/01/01,00:00,2,3,6,7|2008/01/01,01:00,102,103,106,107|", Lines(aDir & "\TEMP.CSV"))
        Assert.Equal(0, RapFileControl.Get_Area_RainData1A_TIME(aDir & "\TEMP.CSV", 0, 0, 0, 0, 1, "0"))
        Assert.False(File.Exists(aDir & "\TEMP.CSV"))
        Assert.Empty(Directory.GetDirectories(aDir))
        ' Six files: the two inputs plus one file per point, named from latitude and longitude
        ' with dots turned to underscores.
        Assert.Equal(6, Directory.GetFiles(aDir).Length)
        Assert.Equal("2008/01/01,00:00,6|2008/01/01,01:00,106|", Lines(aDir & "\35_9917x139_0125.CSV"))
    End Sub

    <Fact>
    Public Sub Type1B1C_FolderPerLatitudeAndPerLongitude()
        Dim f As String = Temp("IN.CSV", Hour0)
        Dim aDir As String = Path.GetDirectoryName(f)
        RapFileControl.FileRead_RAP_Data(f, 0)
        ' Mode "1" groups point files into a folder per latitude; mode "2" below groups them per
        ' longitude.
        RapFileControl.Get_Area_RainData1B(aDir & "\X.CSV", 36.0, 139.0125, 35.9917, 139.025, 1, "1")
        Assert.Equal(2, Directory.GetFiles(aDir & "\35.9917").Length)
        Assert.Equal("2008/01/01,00:00,3|", Lines(aDir & "\36\36x139_025.CSV"))
        RapFileControl.Get_Area_RainData1C(aDir & "\X.CSV", 36.0, 139.0125, 35.9917, 139.025, 1, "2")
        Assert.Equal("2008/01/01,00:00,7|", Lines(aDir & "\139.025\35_9917x139_025.CSV"))
        Assert.Equal(2, Directory.GetFiles(aDir & "\139.0125").Length)
        ' Only IN.CSV stays at the top, since every point file went into a subfolder.
        Assert.Equal(1, Directory.GetFiles(aDir).Length)
    End Sub

    <Fact>
    Public Sub Type2_BlockMeansIncludingEdgeBlocks()
        Dim f As String = Temp("IN.CSV", Hour0)
        Dim aDir As String = Path.GetDirectoryName(f)
        RapFileControl.FileRead_RAP_Data(f, 0)
        ' 2x2 blocks over the 3x4 grid give four blocks, the bottom ones holding only row 35.9833.
        RapFileControl.gDIdoCnt = 2
        RapFileControl.gDKeidoCnt = 2
        Try
            Assert.Equal(0, RapFileControl.Get_Area_RainData2(aDir & "\X.CSV", 36.0, 139.0, 35.9833, 139.0375, 2, "0"))
        Finally
            RapFileControl.gDIdoCnt = 80
            RapFileControl.gDKeidoCnt = 80
        End Try
        Assert.Equal(5, Directory.GetFiles(aDir).Length)
        ' Each block's mean lands in a file named from its first cell: (1+2+5+6)/4 = 3.5; the
        ' bottom edge block averages only 9 and 10, giving 9.5.
        Assert.Equal("2008/01/01,00:00,3.5|", Lines(aDir & "\36x139.CSV"))
        Assert.Equal("2008/01/01,00:00,5.5|", Lines(aDir & "\36x139_025.CSV"))
        Assert.Equal("2008/01/01,00:00,9.5|", Lines(aDir & "\35_9833x139.CSV"))
        Assert.Equal("2008/01/01,00:00,11.5|", Lines(aDir & "\35_9833x139_025.CSV"))
    End Sub

    <Fact>
    Public Sub ReName_ReplacesThenMoveToData()
        Dim f As String = Temp("X2008101.CSV", Hour0)
        Dim aDir As String = Path.GetDirectoryName(f)
        File.WriteAllText(aDir & "\20080101_0000_SW2.CSV", "old")
        RapFileControl.FileRead_RAP_Data(f, 0)
        ' Mode 2 renames to the hour's timestamp plus _SW2, replacing the existing "old" file, and
        ' hands the new path back through f.
        Assert.Equal(0, RapFileControl.Auto_CSVFile_ReName(f, 2))
        Assert.Equal(aDir & "\20080101_0000_SW2.CSV", f)
        Assert.Equal(1, Directory.GetFiles(aDir).Length)
        Assert.Equal(Hour0, File.ReadAllText(f))
        Assert.Equal(-1, RapFileControl.Auto_CSVFile_ReName(aDir & "\NONE.CSV", 1))
        ' The file moves into a DATA subfolder, leaving the top folder empty.
        RapFileControl.Move_File_Data(f)
        Assert.Empty(Directory.GetFiles(aDir))
        Assert.Equal(Hour0, File.ReadAllText(aDir & "\DATA\20080101_0000_SW2.CSV"))
    End Sub
End Class
