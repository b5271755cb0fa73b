Option Strict Off
Option Explicit On

''' <summary>
''' Reads RAP data (through RapFileLib2) and matrix CSV files, and writes the selected area in the
''' output types of frm_AreaSelect.
''' </summary>
Public Class RapFileControl
    Inherits clsComParameter

    ''' <summary>
    ''' Filled from the first line of the matrix CSV by FileRead_RAP_Data. Date_Name turns it into
    ''' file names, and Put_Line splits it into separate date and time cells, so both depend on a
    ''' single space between date and time.
    ''' </summary>
    Public Shared gRAP_DateTime As String = ""      'データ日時 yyyy/MM/dd HH:mm
    ''' <summary>
    ''' The latitude grid is held as a start value, a step taken from the first two entries (0 when
    ''' there is only one), a count, and the full axis read from the first cell of each data row.
    ''' </summary>
    Public Shared gIdo_STart As Double
    Public Shared gIdo_Dt As Double
    Public Shared gIdo_Cnt As Integer
    Public Shared gIdo_XYData() As Double
    ''' <summary>
    ''' The longitude grid is filled the same way, from the second line of the CSV with its first
    ''' cell skipped.
    ''' </summary>
    Public Shared gKeido_STart As Double
    Public Shared gKeido_Dt As Double
    Public Shared gKeido_Cnt As Integer
    Public Shared gKeido_XYData() As Double
    ''' <summary>
    ''' Every Get_Area_* method indexes this matrix through the two axis arrays, so a file must be
    ''' loaded before any of them runs.
    ''' </summary>
    Public Shared gRAP_Data(,) As Double            '(緯度, 経度)
    ''' <summary>
    ''' When True, Lbl converts every coordinate label it writes. The grid arrays and the matrix
    ''' values themselves are never changed.
    ''' </summary>
    Public Shared gJapan2World As Boolean = False
    Public Shared gOutPut_Type As Integer = 0
    ''' <summary>
    ''' Block sizes, in grid points, for the averages in Get_Area_RainData2.
    ''' </summary>
    Public Shared gDIdoCnt As Integer = 80
    Public Shared gDKeidoCnt As Integer = 80
    Public Shared gOKINAWA_FLAG As Integer = 0

    ''' <summary>
    ''' Passed unchanged as the last argument of every MAKE_CSVTIMES_FILEs call in this class.
    ''' </summary>
    Private Const TIME_FLAG As String = "19601208"

    '時間インデックス数の取得
    Public Shared Function Get_TimeIndex_MaxCount(ByVal aFile As String) As Integer
        Try
            ' Any exception from the reader becomes -1, so callers treat a negative count as
            ' failure.
            Return GribCmd.frm_main.Get_TimeIndex_Count(aFile)
        Catch ex As Exception
            Return -1
        End Try
    End Function

    'RAPファイルの指定時間をCSVに変換して読込
    Public Shared Function Read_RAP_DataFile(ByVal aInFile As String, ByVal aOutFile As String, ByVal aHour As Integer, ByVal aDmy As Integer) As Integer
        Dim rRet As Integer
        Try
            ' A negative result is returned as it is, and the output CSV is not read. On success,
            ' the CSV just written is parsed into the shared fields.
            rRet = GribCmd.frm_main.Read_RAP_File("HIKARI-INC", aInFile, aOutFile, aHour)
            If rRet < 0 Then Return rRet
        Catch ex As Exception
            Return -1
        End Try
        Return FileRead_RAP_Data(aOutFile, 0)
    End Function

    'マトリクスCSVの読込
    Public Shared Function FileRead_RAP_Data(ByVal aFile As String, ByVal aDmy As Integer) As Integer
        Try
            Dim aLines() As String = IO.File.ReadAllLines(aFile)
            Dim aKeido() As String = aLines(1).Split(","c)
            Dim iCnt As Integer = 2
            While iCnt < aLines.Length AndAlso aLines(iCnt).Trim() <> ""
                iCnt += 1
            End While
            ' For example, a blank line at index 5 gives 3 latitudes, and a header
            ' ",135.0,135.0125" gives 2 longitudes.
            gIdo_Cnt = iCnt - 2
            gKeido_Cnt = aKeido.Length - 1
            ' The arrays are resized before any cell is parsed. If a later cell fails, the method
            ' returns -1 and the fields keep a partly filled matrix.
            ReDim gIdo_XYData(gIdo_Cnt - 1)
            ReDim gKeido_XYData(gKeido_Cnt - 1)
            ReDim gRAP_Data(gIdo_Cnt - 1, gKeido_Cnt - 1)
            For j As Integer = 0 To gKeido_Cnt - 1
                gKeido_XYData(j) = Num(aKeido(j + 1))
            Next
            For i As Integer = 0 To gIdo_Cnt - 1
                Dim aVal() As String = aLines(i + 2).Split(","c)
                gIdo_XYData(i) = Num(aVal(0))
                For j As Integer = 0 To gKeido_Cnt - 1
                    gRAP_Data(i, j) = Num(aVal(j + 1))
                Next
            Next
            gRAP_DateTime = aLines(0).Trim()
            gIdo_STart = gIdo_XYData(0)
            ' For example, an axis of 35.0, 35.0125, … gives a step of 0.0125. Only the first two
            ' entries are used, so uneven spacing further on is not seen.
            gIdo_Dt = If(gIdo_Cnt > 1, gIdo_XYData(1) - gIdo_XYData(0), 0)
            gKeido_STart = gKeido_XYData(0)
            gKeido_Dt = If(gKeido_Cnt > 1, gKeido_XYData(1) - gKeido_XYData(0), 0)
        Catch ex As Exception
            Return -1
        End Try
        Return 0
    End Function

    '中間ファイル名を日時_種別.CSVに変更
    Public Shared Function Auto_CSVFile_ReName(ByRef aFile As String, ByVal aKind As Integer) As Integer
        Try
            ' aKind 1 to 3 picks the suffix, and any other value throws and gives -1. For example,
            ' "2008/01/01 00:00" with aKind 2 gives "20080101_0000_SW2.CSV".
            Dim aNew As String = Get_Directory_Name(aFile) & "\" & Date_Name() & "_" & {"ZENVALOR", "SW2", "SW3"}(aKind - 1) & ".CSV"
            ' File.Move throws if the target exists, so an older file is removed first. aFile is
            ' updated only after the move succeeds.
            If IO.File.Exists(aNew) Then IO.File.Delete(aNew)
            IO.File.Move(aFile, aNew)
            aFile = aNew
        Catch ex As Exception
            Return -1
        End Try
        Return 0
    End Function

    '中間ファイルをDATAフォルダへ移動
    Public Shared Function Move_File_Data(ByVal aFile As String) As Integer
        Try
            Dim aDir As String = Get_Directory_Name(aFile) & "\DATA"
            ' The DATA folder is created on first use, and a file of the same name already in it
            ' is replaced.
            If Not IO.Directory.Exists(aDir) Then IO.Directory.CreateDirectory(aDir)
            Dim aNew As String = aDir & "\" & Get_File_Name(aFile)
            If IO.File.Exists(aNew) Then IO.File.Delete(aNew)
            IO.File.Move(aFile, aNew)
        Catch ex As Exception
            Return -1
        End Try
        Return 0
    End Function

    '①範囲のマトリクスCSV
    Public Shared Function Get_Area_RainData0(ByVal aFile As String, ByVal aIdoSt As Double, ByVal aKeidoSt As Double, ByVal aIdoEd As Double, ByVal aKeidoEd As Double, ByVal aOutType As Integer, ByVal aDirType As String) As Integer
        Try
            ' If either selection is empty, rI(0) or rK(0) throws, and the method returns -1
            ' without writing anything.
            Dim rI As Collections.Generic.List(Of Integer) = Sel(gIdo_XYData, aIdoSt, aIdoEd)
            Dim rK As Collections.Generic.List(Of Integer) = Sel(gKeido_XYData, aKeidoSt, aKeidoEd)
            Dim sb As New Text.StringBuilder(gRAP_DateTime & vbCrLf)
            For Each k As Integer In rK
                ' The longitude labels are computed with the first selected latitude, and the row
                ' labels with the first selected longitude. This only matters when gJapan2World is
                ' on, because that conversion mixes both coordinates.
                sb.Append("," & Lbl(gIdo_XYData(rI(0)), gKeido_XYData(k), 1))
            Next
            sb.Append(vbCrLf)
            For Each i As Integer In rI
                sb.Append(Lbl(gIdo_XYData(i), gKeido_XYData(rK(0)), 0))
                For Each k As Integer In rK
                    sb.Append("," & Fmt(gRAP_Data(i, k)))
                Next
                sb.Append(vbCrLf)
            Next
            ' WriteAllText replaces any earlier output that has the same date name.
            IO.File.WriteAllText(Get_Directory_Name(aFile) & "\" & Date_Name() & ".CSV", sb.ToString())
        Catch ex As Exception
            Return -1
        End Try
        Return 0
    End Function

    '②時系列 TEMP.CSVへ追記
    Public Shared Function Get_Area_RainData1A(ByVal aFile As String, ByVal aIdoSt As Double, ByVal aKeidoSt As Double, ByVal aIdoEd As Double, ByVal aKeidoEd As Double, ByVal aOutType As Integer, ByVal aDirType As String) As Integer
        ' Each call appends one row for the loaded time. The header is written only when TEMP.CSV
        ' is new, so the first call fixes the columns, and later calls must select the same
        ' points. Get_Area_RainData1A_TIME splits the result afterwards.
        Return Put_Points(Get_Directory_Name(aFile) & "\TEMP.CSV", Sel(gIdo_XYData, aIdoSt, aIdoEd), Sel(gKeido_XYData, aKeidoSt, aKeidoEd))
    End Function

    '②時系列 緯度フォルダ別
    Public Shared Function Get_Area_RainData1B(ByVal aFile As String, ByVal aIdoSt As Double, ByVal aKeidoSt As Double, ByVal aIdoEd As Double, ByVal aKeidoEd As Double, ByVal aOutType As Integer, ByVal aDirType As String) As Integer
        Dim aDir As String = Get_Directory_Name(aFile)
        Dim rK As Collections.Generic.List(Of Integer) = Sel(gKeido_XYData, aKeidoSt, aKeidoEd)
        Dim rRet As Integer = 0
        Try
            For Each i As Integer In Sel(gIdo_XYData, aIdoSt, aIdoEd)
                ' All latitudes append to the same TEMP_IDO.CSV. After each append, the converter
                ' is given an output name built from that latitude's label.
                If Put_Points(aDir & "\TEMP_IDO.CSV", New Collections.Generic.List(Of Integer)({i}), rK) < 0 Then Return -1
                rRet = AMDHSPD.clsAmdHspd.MAKE_CSVTIMES_FILEs_IDO(aDir & "\TEMP_IDO.CSV", aDir & "\" & Lbl(gIdo_XYData(i), gKeido_XYData(rK(0)), 0), TIME_FLAG)
            Next
        Catch ex As Exception
            Return -1
        End Try
        ' Only the result of the last converter call is returned, because each pass of the loop
        ' overwrites rRet.
        Return rRet
    End Function

    '②時系列 経度フォルダ別
    Public Shared Function Get_Area_RainData1C(ByVal aFile As String, ByVal aIdoSt As Double, ByVal aKeidoSt As Double, ByVal aIdoEd As Double, ByVal aKeidoEd As Double, ByVal aOutType As Integer, ByVal aDirType As String) As Integer
        Dim aDir As String = Get_Directory_Name(aFile)
        Dim rI As Collections.Generic.List(Of Integer) = Sel(gIdo_XYData, aIdoSt, aIdoEd)
        Dim rRet As Integer = 0
        Try
            For Each k As Integer In Sel(gKeido_XYData, aKeidoSt, aKeidoEd)
                If Put_Points(aDir & "\TEMP_KEIDO.CSV", rI, New Collections.Generic.List(Of Integer)({k})) < 0 Then Return -1
                ' The same as Get_Area_RainData1B, with one column of longitude per pass, written
                ' to TEMP_KEIDO.CSV.
                rRet = AMDHSPD.clsAmdHspd.MAKE_CSVTIMES_FILEs_KEIDO(aDir & "\TEMP_KEIDO.CSV", aDir & "\" & Lbl(gIdo_XYData(rI(0)), gKeido_XYData(k), 1), TIME_FLAG)
            Next
        Catch ex As Exception
            Return -1
        End Try
        Return rRet
    End Function

    '③1次メッシュ単位の平均の時系列
    Public Shared Function Get_Area_RainData2(ByVal aFile As String, ByVal aIdoSt As Double, ByVal aKeidoSt As Double, ByVal aIdoEd As Double, ByVal aKeidoEd As Double, ByVal aOutType As Integer, ByVal aDirType As String) As Integer
        Dim aDir As String = Get_Directory_Name(aFile)
        Dim rI As Collections.Generic.List(Of Integer) = Sel(gIdo_XYData, aIdoSt, aIdoEd)
        Dim rK As Collections.Generic.List(Of Integer) = Sel(gKeido_XYData, aKeidoSt, aKeidoEd)
        Dim aIdo As New Collections.Generic.List(Of Double), aKeido As New Collections.Generic.List(Of Double), aVal As New Collections.Generic.List(Of Double)
        ' For example, 100 selected latitudes with a step of 80 give two blocks: positions 0–79
        ' and 80–99. The second block holds only 20 rows.
        For bi As Integer = 0 To rI.Count - 1 Step gDIdoCnt
            For bk As Integer = 0 To rK.Count - 1 Step gDKeidoCnt
                Dim dSum As Double = 0, iCnt As Integer = 0
                For i As Integer = bi To Math.Min(bi + gDIdoCnt, rI.Count) - 1
                    For k As Integer = bk To Math.Min(bk + gDKeidoCnt, rK.Count) - 1
                        dSum += gRAP_Data(rI(i), rK(k))
                        iCnt += 1
                    Next
                Next
                ' Each block is labelled with the coordinates of its first selected point.
                aIdo.Add(gIdo_XYData(rI(bi)))
                aKeido.Add(gKeido_XYData(rK(bk)))
                ' iCnt is at least 1, because every block holds at least one point. This method
                ' has no Try, so an exception outside Put_Line reaches the caller.
                aVal.Add(dSum / iCnt)
            Next
        Next
        If Put_Line(aDir & "\TEMP_MESH.CSV", aIdo, aKeido, aVal) < 0 Then Return -1
        Return AMDHSPD.clsAmdHspd.MAKE_CSVTIMES_FILEs(aDir & "\TEMP_MESH.CSV", aDir, TIME_FLAG)
    End Function

    '②時系列 TEMP.CSVを地点別ファイルに分割
    Public Shared Function Get_Area_RainData1A_TIME(ByVal aFile As String, ByVal aIdoSt As Double, ByVal aKeidoSt As Double, ByVal aIdoEd As Double, ByVal aKeidoEd As Double, ByVal aOutType As Integer, ByVal aDirType As String) As Integer
        ' aFile is the appended time-series CSV, and the split files are written to the same
        ' folder.
        Return AMDHSPD.clsAmdHspd.MAKE_CSVTIMES_FILEs(aFile, Get_Directory_Name(aFile), TIME_FLAG)
    End Function

    '地点(緯度行順)の値を時系列CSVへ追記
    Private Shared Function Put_Points(ByVal aFile As String, ByVal aI As Collections.Generic.List(Of Integer), ByVal aK As Collections.Generic.List(Of Integer)) As Integer
        Dim aIdo As New Collections.Generic.List(Of Double), aKeido As New Collections.Generic.List(Of Double), aVal As New Collections.Generic.List(Of Double)
        ' Points are added latitude first. For example, aI={3,4} and aK={7,8} give (3,7), (3,8),
        ' (4,7), (4,8).
        For Each i As Integer In aI
            For Each k As Integer In aK
                aIdo.Add(gIdo_XYData(i))
                aKeido.Add(gKeido_XYData(k))
                aVal.Add(gRAP_Data(i, k))
            Next
        Next
        Return Put_Line(aFile, aIdo, aKeido, aVal)
    End Function

    '新規なら ,,緯度… / ,,経度… を書き、日付,時刻,値… を追記
    Private Shared Function Put_Line(ByVal aFile As String, ByVal aIdo As Collections.Generic.List(Of Double), ByVal aKeido As Collections.Generic.List(Of Double), ByVal aVal As Collections.Generic.List(Of Double)) As Integer
        Try
            Dim sb As New Text.StringBuilder()
            ' The two header rows start with two empty cells, so that the labels line up above the
            ' date and time columns of the data rows.
            If Not IO.File.Exists(aFile) Then
                sb.Append(",")
                For n As Integer = 0 To aIdo.Count - 1
                    sb.Append("," & Lbl(aIdo(n), aKeido(n), 0))
                Next
                sb.Append(vbCrLf & ",")
                For n As Integer = 0 To aIdo.Count - 1
                    sb.Append("," & Lbl(aIdo(n), aKeido(n), 1))
                Next
                sb.Append(vbCrLf)
            End If
            ' For example, "2008/01/01 00:00" becomes the two cells "2008/01/01,00:00".
            sb.Append(gRAP_DateTime.Replace(" ", ","))
            For Each v As Double In aVal
                sb.Append("," & Fmt(v))
            Next
            IO.File.AppendAllText(aFile, sb.ToString() & vbCrLf)
        Catch ex As Exception
            Return -1
        End Try
        Return 0
    End Function

    '範囲内のインデックス（両端 1e-9 を含む）
    Private Shared Function Sel(ByVal aXY() As Double, ByVal aSt As Double, ByVal aEd As Double) As Collections.Generic.List(Of Integer)
        Dim rSel As New Collections.Generic.List(Of Integer)
        For n As Integer = 0 To aXY.Length - 1
            ' Min and Max let the range be given in either order. The 1e-9 margin keeps edge
            ' points that differ only by floating-point error. For example, an axis of 35.0,
            ' 35.0125, 35.025 with the range 35.0125 to 35.0 selects indices 0 and 1.
            If aXY(n) >= Math.Min(aSt, aEd) - 0.000000001 And aXY(n) <= Math.Max(aSt, aEd) + 0.000000001 Then rSel.Add(n)
        Next
        Return rSel
    End Function

    '座標の文字列（aKind 0:緯度 1:経度）、gJapan2World なら日本測地系→世界測地系
    Private Shared Function Lbl(ByVal aIdo As Double, ByVal aKeido As Double, ByVal aKind As Integer) As String
        If gJapan2World Then
            ' Both results are linear in latitude and longitude together and rounded to 6
            ' decimals, so each label depends on both arguments.
            If aKind = 0 Then Return Fmt(Math.Round(aIdo - 0.00010695 * aIdo + 0.000017464 * aKeido + 0.0046017, 6))
            Return Fmt(Math.Round(aKeido - 0.000046038 * aIdo - 0.000083043 * aKeido + 0.01004, 6))
        End If
        Return Fmt(If(aKind = 0, aIdo, aKeido))
    End Function

    Private Shared Function Date_Name() As String
        ' For example, "2008/01/01 00:00" gives "20080101_0000".
        Return gRAP_DateTime.Replace("/", "").Replace(":", "").Replace(" ", "_")
    End Function

    Private Shared Function Fmt(ByVal aVal As Double) As String
        ' The invariant culture always writes "." as the decimal point, so a comma never appears
        ' inside a value and splits a CSV cell.
        Return aVal.ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Shared Function Num(ByVal aStr As String) As Double
        ' An empty or malformed cell throws here. FileRead_RAP_Data catches this and returns -1.
        Return Double.Parse(aStr, Globalization.CultureInfo.InvariantCulture)
    End Function
End Class
