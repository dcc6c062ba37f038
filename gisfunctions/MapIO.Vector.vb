Imports System.Globalization
Imports System.Text
Imports gisfunctions.gisTypes

Partial Public Class MapIO

    Private Shared ReadOnly InvariantNumbers As CultureInfo = CultureInfo.InvariantCulture

#Region "Vector files"

    ''' <summary>Reads a .shp or .bna map by its extension. False when the file cannot be read.</summary>
    Public Shared Function ReadVectorFile(ByRef aMap As VectorMapSet, ByVal filename As String) As Boolean
        Try
            Select Case Path.GetExtension(filename).ToLower
                Case ".shp" : ReadShapefile(aMap, filename)
                Case ".bna" : ReadBNA(aMap, filename)
                Case Else : Return False
            End Select
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' As ReadVectorFile, and ready to draw: each feature's value of interest is its first name
    ''' (the BNA primary ID or the first attribute) read as a number. MapGraphics stays Nothing.
    ''' </summary>
    Public Shared Function ReadVectorFileForDisplay(ByRef aMap As VectorMapSet, ByVal filename As String) As Boolean
        If Not ReadVectorFile(aMap, filename) Then Return False
        ReDim aMap.FeatureValuesOfInterest(aMap.NumFeatures)
        For i As Integer = 1 To aMap.NumFeatures
            aMap.FeatureValuesOfInterest(i) = Val(aMap.Featurenames(1, i))
        Next
        Return True
    End Function

    ''' <summary>
    ''' Fills aMap from parts(feature)(part)(vertex), features numbered from 1 in the map. Extents
    ''' come from the vertices; an empty feature keeps zero extents.
    ''' </summary>
    Private Shared Sub SetMapFeatures(ByRef aMap As VectorMapSet, ByVal features As List(Of List(Of List(Of MapPoint))), ByVal filename As String, ByVal shpType As ShapeType)
        Dim n As Integer = features.Count
        Dim maxParts As Integer = 1
        Dim nv As Integer = 0
        For Each f In features
            maxParts = Math.Max(maxParts, f.Count)
            For Each p In f
                nv += p.Count
            Next
        Next
        aMap = New VectorMapSet
        With aMap
            .MapFileName = filename
            .FileNameRef = Path.GetFileNameWithoutExtension(filename)
            .MapFeaturesType = shpType
            .NumFeatures = n
            .TotalNumVertices = nv
            ReDim .FeatureVertices(2, nv), .featureIndex(n), .featureNumberOfVertices(n), .featureNumberOfSubFeatures(n)
            ReDim .featureSubFeatureIndex(n, maxParts), .featureSubFeatureNumVertices(n, maxParts)
            ReDim .FeatureUL(n), .FeatureLR(n), .Featurenames(2, n)
            Dim v As Integer = 0
            Dim first As Boolean = True
            For i As Integer = 1 To n
                .featureIndex(i) = v + 1
                .featureNumberOfSubFeatures(i) = features(i - 1).Count
                For p As Integer = 1 To features(i - 1).Count
                    .featureSubFeatureIndex(i, p) = v + 2 - .featureIndex(i)
                    .featureSubFeatureNumVertices(i, p) = features(i - 1)(p - 1).Count
                    For Each pt In features(i - 1)(p - 1)
                        v += 1
                        .FeatureVertices(1, v) = pt.X
                        .FeatureVertices(2, v) = pt.Y
                        If v = .featureIndex(i) Then
                            .FeatureUL(i) = New MapPoint With {.X = pt.X, .Y = pt.Y}
                            .FeatureLR(i) = .FeatureUL(i)
                        End If
                        .FeatureUL(i).X = Math.Min(.FeatureUL(i).X, pt.X)
                        .FeatureUL(i).Y = Math.Max(.FeatureUL(i).Y, pt.Y)
                        .FeatureLR(i).X = Math.Max(.FeatureLR(i).X, pt.X)
                        .FeatureLR(i).Y = Math.Min(.FeatureLR(i).Y, pt.Y)
                    Next
                Next
                .featureNumberOfVertices(i) = v + 1 - .featureIndex(i)
                If .featureNumberOfVertices(i) > 0 Then
                    If first Then
                        .MapUL = .FeatureUL(i)
                        .MapLR = .FeatureLR(i)
                        first = False
                    End If
                    .MapUL.X = Math.Min(.MapUL.X, .FeatureUL(i).X)
                    .MapUL.Y = Math.Max(.MapUL.Y, .FeatureUL(i).Y)
                    .MapLR.X = Math.Max(.MapLR.X, .FeatureLR(i).X)
                    .MapLR.Y = Math.Min(.MapLR.Y, .FeatureLR(i).Y)
                End If
            Next
        End With
    End Sub

    ''' <summary>The vertices of part p of feature i, taking parts as consecutive runs of vertices.</summary>
    Private Shared Function PartStart(ByRef aMap As VectorMapSet, ByVal i As Integer, ByVal p As Integer) As Integer
        PartStart = aMap.featureIndex(i)
        For q As Integer = 1 To p - 1
            PartStart += aMap.featureSubFeatureNumVertices(i, q)
        Next
    End Function

#End Region

#Region "Shapefiles"

    ''' <summary>
    ''' Reads the .shp geometry (X and Y; Z and M are not kept) and the .dbf attributes beside it.
    ''' Featurenames(1, i) and (2, i) are the first two attribute values (the first one twice when
    ''' there is one field).
    ''' </summary>
    Public Shared Sub ReadShapefile(ByRef aMap As VectorMapSet, ByVal filename As String)
        Dim features As New List(Of List(Of List(Of MapPoint)))
        Dim shpType As Integer
        Using r As New BinaryReader(File.OpenRead(filename))
            r.BaseStream.Position = 32
            shpType = r.ReadInt32()
            r.BaseStream.Position = 100
            While r.BaseStream.Position + 8 <= r.BaseStream.Length
                r.ReadInt32() ' record number
                Dim recEnd As Long = r.BaseStream.Position + 4 + 2L * BigEndian(r.ReadInt32())
                Dim recType As Integer = r.ReadInt32()
                Dim parts As New List(Of List(Of MapPoint))
                If recType Mod 10 = 1 Then
                    parts.Add(New List(Of MapPoint) From {New MapPoint With {.X = r.ReadDouble(), .Y = r.ReadDouble()}})
                ElseIf recType <> 0 Then
                    r.ReadBytes(32) ' box
                    Dim multiPoint As Boolean = recType Mod 10 = 8
                    Dim nParts As Integer = If(multiPoint, 1, r.ReadInt32())
                    Dim starts(nParts) As Integer
                    starts(nParts) = r.ReadInt32()
                    For p As Integer = 0 To If(multiPoint, -1, nParts - 1)
                        starts(p) = r.ReadInt32()
                    Next
                    For p As Integer = 0 To nParts - 1
                        Dim part As New List(Of MapPoint)
                        For k As Integer = starts(p) To starts(p + 1) - 1
                            part.Add(New MapPoint With {.X = r.ReadDouble(), .Y = r.ReadDouble()})
                        Next
                        parts.Add(part)
                    Next
                End If
                features.Add(parts)
                r.BaseStream.Position = recEnd
            End While
        End Using
        SetMapFeatures(aMap, features, filename, CType(shpType, ShapeType))
        aMap.MapDataTable = ReadShapefileTable(filename)
        With aMap.MapDataTable
            For i As Integer = 1 To Math.Min(aMap.NumFeatures, .Rows.Count)
                aMap.Featurenames(1, i) = Convert.ToString(.Rows(i - 1)(0), InvariantNumbers)
                aMap.Featurenames(2, i) = Convert.ToString(.Rows(i - 1)(Math.Min(1, .Columns.Count - 1)), InvariantNumbers)
            Next
        End With
    End Sub

    ''' <summary>Reads the .dbf attribute table of a shapefile: numeric fields as Double, others as String.</summary>
    Public Shared Function ReadShapefileTable(ByVal filename As String) As DataTable
        Dim table As New DataTable
        Dim enc As Encoding = Encoding.Default
        Using r As New BinaryReader(File.OpenRead(Path.ChangeExtension(filename, ".dbf")))
            r.ReadBytes(4)
            Dim nRec As Integer = r.ReadInt32()
            Dim hdrLen As Integer = r.ReadInt16()
            r.ReadBytes(22)
            Dim widths As New List(Of Integer)
            While r.BaseStream.Position + 32 < hdrLen
                Dim desc() As Byte = r.ReadBytes(32)
                Dim name As String = Encoding.ASCII.GetString(desc, 0, 11).TrimEnd(ChrW(0))
                Dim numeric As Boolean = "NF".Contains(ChrW(desc(11)))
                table.Columns.Add(name, If(numeric, GetType(Double), GetType(String)))
                widths.Add(desc(16))
            End While
            r.BaseStream.Position = hdrLen
            For rec As Integer = 1 To nRec
                r.ReadByte() ' deletion flag
                Dim row As DataRow = table.NewRow()
                For c As Integer = 0 To widths.Count - 1
                    Dim s As String = enc.GetString(r.ReadBytes(widths(c))).Trim()
                    If table.Columns(c).DataType Is GetType(Double) Then
                        Dim d As Double
                        If Double.TryParse(s, NumberStyles.Float, InvariantNumbers, d) Then row(c) = d
                    Else
                        row(c) = s
                    End If
                Next
                table.Rows.Add(row)
            Next
        End Using
        Return table
    End Function

    ''' <summary>
    ''' Writes aMap as filename (.shp) with its .shx index and its MapDataTable as the .dbf. Parts
    ''' are taken from featureNumberOfSubFeatures and featureSubFeatureNumVertices. Z and M map
    ''' types are written as their plain X-Y type.
    ''' </summary>
    Public Shared Sub WriteShapefile(ByVal aMap As VectorMapSet, ByVal filename As String)
        Dim shpType As Integer = aMap.MapFeaturesType Mod 10
        Dim records As New List(Of Byte())
        For i As Integer = 1 To aMap.NumFeatures
            Dim ms As New MemoryStream
            Using w As New BinaryWriter(ms)
                Dim nv As Integer = aMap.featureNumberOfVertices(i)
                If nv = 0 Then
                    w.Write(0)
                ElseIf shpType = ShapeType.pntShp Then
                    w.Write(1)
                    w.Write(aMap.FeatureVertices(1, aMap.featureIndex(i)))
                    w.Write(aMap.FeatureVertices(2, aMap.featureIndex(i)))
                Else
                    w.Write(shpType)
                    Dim v0 As Integer = aMap.featureIndex(i)
                    Dim xs = Enumerable.Range(v0, nv).Select(Function(v) aMap.FeatureVertices(1, v)).ToArray()
                    Dim ys = Enumerable.Range(v0, nv).Select(Function(v) aMap.FeatureVertices(2, v)).ToArray()
                    w.Write(xs.Min()) : w.Write(ys.Min()) : w.Write(xs.Max()) : w.Write(ys.Max())
                    If shpType <> ShapeType.MultiPntShp Then
                        w.Write(aMap.featureNumberOfSubFeatures(i))
                        w.Write(nv)
                        For p As Integer = 1 To aMap.featureNumberOfSubFeatures(i)
                            w.Write(PartStart(aMap, i, p) - v0)
                        Next
                    Else
                        w.Write(nv)
                    End If
                    For k As Integer = 0 To nv - 1
                        w.Write(xs(k)) : w.Write(ys(k))
                    Next
                End If
            End Using
            records.Add(ms.ToArray())
        Next

        Dim allX = Enumerable.Range(1, aMap.TotalNumVertices).Select(Function(v) aMap.FeatureVertices(1, v)).DefaultIfEmpty(0)
        Dim allY = Enumerable.Range(1, aMap.TotalNumVertices).Select(Function(v) aMap.FeatureVertices(2, v)).DefaultIfEmpty(0)
        Dim box() As Double = {allX.Min(), allY.Min(), allX.Max(), allY.Max()}
        Dim shpLen As Integer = 100 + records.Sum(Function(b) b.Length + 8)
        Using shp As New BinaryWriter(File.Create(Path.ChangeExtension(filename, ".shp"))), shx As New BinaryWriter(File.Create(Path.ChangeExtension(filename, ".shx")))
            WriteShapeHeader(shp, shpLen, shpType, box)
            WriteShapeHeader(shx, 100 + 8 * records.Count, shpType, box)
            Dim offset As Integer = 100
            For i As Integer = 0 To records.Count - 1
                shx.Write(BigEndian(offset \ 2)) : shx.Write(BigEndian(records(i).Length \ 2))
                shp.Write(BigEndian(i + 1)) : shp.Write(BigEndian(records(i).Length \ 2))
                shp.Write(records(i))
                offset += records(i).Length + 8
            Next
        End Using
        WriteDbf(aMap.MapDataTable, Path.ChangeExtension(filename, ".dbf"))
    End Sub

    Private Shared Sub WriteShapeHeader(ByVal w As BinaryWriter, ByVal fileBytes As Integer, ByVal shpType As Integer, ByVal box() As Double)
        w.Write(BigEndian(9994))
        w.Write(New Byte(19) {})
        w.Write(BigEndian(fileBytes \ 2))
        w.Write(1000)
        w.Write(shpType)
        For Each d In box
            w.Write(d)
        Next
        w.Write(New Byte(31) {})
    End Sub

    Private Shared Function BigEndian(ByVal value As Integer) As Integer
        Dim b() As Byte = BitConverter.GetBytes(value)
        Array.Reverse(b)
        Return BitConverter.ToInt32(b, 0)
    End Function

    ''' <summary>dBASE III table: numeric columns as N fields with the decimals they need, others as C.</summary>
    Private Shared Sub WriteDbf(ByVal table As DataTable, ByVal filename As String)
        Dim enc As Encoding = Encoding.Default
        Dim nCols As Integer = table.Columns.Count
        Dim cells(nCols - 1, table.Rows.Count - 1) As String
        Dim widths(nCols - 1) As Integer, decimals(nCols - 1) As Integer
        Dim numeric(nCols - 1) As Boolean
        For c As Integer = 0 To nCols - 1
            Dim t As Type = table.Columns(c).DataType
            numeric(c) = t.IsPrimitive AndAlso t IsNot GetType(Boolean) AndAlso t IsNot GetType(Char) OrElse t Is GetType(Decimal)
            If numeric(c) Then
                For Each row As DataRow In table.Rows
                    If Not IsDBNull(row(c)) Then
                        Dim s As String = CDbl(row(c)).ToString("0.##########", InvariantNumbers)
                        If s.Contains(".") Then decimals(c) = Math.Max(decimals(c), s.Length - s.IndexOf(".") - 1)
                    End If
                Next
            End If
            widths(c) = 1
            For r As Integer = 0 To table.Rows.Count - 1
                Dim v As Object = table.Rows(r)(c)
                If IsDBNull(v) Then
                    cells(c, r) = ""
                ElseIf numeric(c) Then
                    cells(c, r) = CDbl(v).ToString("F" & decimals(c), InvariantNumbers)
                Else
                    cells(c, r) = CStr(v)
                End If
                widths(c) = Math.Min(254, Math.Max(widths(c), enc.GetByteCount(cells(c, r))))
            Next
        Next
        Using w As New BinaryWriter(File.Create(filename))
            w.Write(CByte(3)) : w.Write(CByte(Now.Year - 1900)) : w.Write(CByte(Now.Month)) : w.Write(CByte(Now.Day))
            w.Write(table.Rows.Count)
            w.Write(CShort(33 + 32 * nCols))
            w.Write(CShort(1 + widths.Sum()))
            w.Write(New Byte(19) {})
            For c As Integer = 0 To nCols - 1
                Dim name(10) As Byte
                Encoding.ASCII.GetBytes(Left(table.Columns(c).ColumnName, 10)).CopyTo(name, 0)
                w.Write(name)
                w.Write(CByte(AscW(If(numeric(c), "N"c, "C"c))))
                w.Write(New Byte(3) {})
                w.Write(CByte(widths(c))) : w.Write(CByte(decimals(c)))
                w.Write(New Byte(13) {})
            Next
            w.Write(CByte(&HD))
            For r As Integer = 0 To table.Rows.Count - 1
                w.Write(CByte(AscW(" "c)))
                For c As Integer = 0 To nCols - 1
                    Dim b() As Byte = enc.GetBytes(cells(c, r))
                    If b.Length > widths(c) Then ReDim Preserve b(widths(c) - 1)
                    Dim pad As Byte() = Enumerable.Repeat(CByte(32), widths(c) - b.Length).ToArray()
                    If numeric(c) Then w.Write(pad) : w.Write(b) Else w.Write(b) : w.Write(pad)
                Next
            Next
            w.Write(CByte(&H1A))
        End Using
    End Sub

#End Region

#Region "BNA files"

    ''' <summary>
    ''' Reads a BNA file: records "name1","name2",n followed by n lines x,y. n = 1 is a point and a
    ''' negative n a line; the first record sets the map type. Each record is one single-part
    ''' feature. The table has the columns PRIM_ID and SEC_ID.
    ''' </summary>
    Public Shared Sub ReadBNA(ByRef aMap As VectorMapSet, ByVal filename As String)
        ReadBNAfile(aMap, filename, False)
    End Sub

    ''' <summary>
    ''' As ReadBNA, but a polygon record holding several rings (each ring closed on its own first
    ''' vertex, optionally followed by a return to the record's first vertex) becomes one feature
    ''' with one part per ring.
    ''' </summary>
    Public Shared Sub ReadBNAandSplitHoles(ByRef aMap As VectorMapSet, ByVal filename As String)
        ReadBNAfile(aMap, filename, True)
    End Sub

    Public Shared Function ReadBNAtoDataTable(ByVal filename As String) As DataTable
        Dim aMap As VectorMapSet
        ReadBNA(aMap, filename)
        Return aMap.MapDataTable
    End Function

    Private Shared Sub ReadBNAfile(ByRef aMap As VectorMapSet, ByVal filename As String, ByVal splitHoles As Boolean)
        Dim features As New List(Of List(Of List(Of MapPoint)))
        Dim names As New List(Of String())
        Dim shpType As ShapeType = ShapeType.PolyShp
        Using parser As New FileIO.TextFieldParser(filename)
            parser.SetDelimiters(",")
            parser.HasFieldsEnclosedInQuotes = True
            While Not parser.EndOfData
                Dim hdr() As String = parser.ReadFields()
                If hdr Is Nothing OrElse hdr.Length < 2 Then Continue While
                Dim n As Integer = CInt(hdr(hdr.Length - 1))
                If features.Count = 0 Then shpType = If(n = 1, ShapeType.pntShp, If(n < 0, ShapeType.ArcShp, ShapeType.PolyShp))
                names.Add({hdr(0), If(hdr.Length > 2, hdr(1), "")})
                Dim pts As New List(Of MapPoint)
                For k As Integer = 1 To Math.Abs(n)
                    Dim xy() As String = parser.ReadFields()
                    pts.Add(New MapPoint With {.X = Double.Parse(xy(0), InvariantNumbers), .Y = Double.Parse(xy(1), InvariantNumbers)})
                Next
                Dim parts As New List(Of List(Of MapPoint))
                If splitHoles AndAlso n > 3 Then
                    Dim s As Integer = 0
                    For j As Integer = 1 To pts.Count - 1
                        If j > s AndAlso pts(j).Equals(pts(s)) Then
                            parts.Add(pts.GetRange(s, j - s + 1))
                            s = j + 1
                        End If
                    Next
                    If s < pts.Count AndAlso Not (s = pts.Count - 1 AndAlso pts(s).Equals(pts(0))) Then parts.Add(pts.GetRange(s, pts.Count - s))
                Else
                    parts.Add(pts)
                End If
                features.Add(parts)
            End While
        End Using
        SetMapFeatures(aMap, features, filename, shpType)
        aMap.MapDataTable = New DataTable
        aMap.MapDataTable.Columns.Add("PRIM_ID")
        aMap.MapDataTable.Columns.Add("SEC_ID")
        For i As Integer = 1 To aMap.NumFeatures
            aMap.Featurenames(1, i) = names(i - 1)(0)
            aMap.Featurenames(2, i) = names(i - 1)(1)
            aMap.MapDataTable.Rows.Add(names(i - 1))
        Next
    End Sub

    ''' <summary>
    ''' Writes aMap as a BNA file named by Featurenames. A polygon's parts go in one record, followed
    ''' by a return to its first vertex when there are several; each part of a line or point
    ''' feature is its own record (lines with a negative count).
    ''' </summary>
    Public Shared Sub write_bna(ByVal aMap As VectorMapSet, ByVal filename As String)
        Dim polygon As Boolean = aMap.MapFeaturesType Mod 10 = ShapeType.PolyShp
        Using w As New StreamWriter(filename)
            For i As Integer = 1 To aMap.NumFeatures
                Dim head As String = """" & aMap.Featurenames(1, i) & """,""" & aMap.Featurenames(2, i) & ""","
                Dim nParts As Integer = aMap.featureNumberOfSubFeatures(i)
                If polygon Then
                    Dim extra As Integer = If(nParts > 1, 1, 0)
                    w.WriteLine(head & (aMap.featureNumberOfVertices(i) + extra))
                    WriteBNAvertices(w, aMap, aMap.featureIndex(i), aMap.featureNumberOfVertices(i))
                    If extra = 1 Then WriteBNAvertices(w, aMap, aMap.featureIndex(i), 1)
                Else
                    For p As Integer = 1 To nParts
                        Dim nv As Integer = aMap.featureSubFeatureNumVertices(i, p)
                        w.WriteLine(head & If(nv = 1, 1, -nv))
                        WriteBNAvertices(w, aMap, PartStart(aMap, i, p), nv)
                    Next
                End If
            Next
        End Using
    End Sub

    Private Shared Sub WriteBNAvertices(ByVal w As StreamWriter, ByRef aMap As VectorMapSet, ByVal first As Integer, ByVal count As Integer)
        For v As Integer = first To first + count - 1
            w.WriteLine(aMap.FeatureVertices(1, v).ToString("R", InvariantNumbers) & "," & aMap.FeatureVertices(2, v).ToString("R", InvariantNumbers))
        Next
    End Sub

#End Region

#Region "Map tables"

    ''' <summary>Writes the map's attribute table as comma-separated text with a header line.</summary>
    Public Shared Sub SaveMapTabletoCSV(ByVal aMap As VectorMapSet, ByVal filename As String)
        Dim t As DataTable = aMap.MapDataTable
        Using w As New StreamWriter(filename)
            w.WriteLine(String.Join(",", t.Columns.Cast(Of DataColumn).Select(Function(c) CsvField(c.ColumnName))))
            For Each row As DataRow In t.Rows
                w.WriteLine(String.Join(",", row.ItemArray.Select(Function(o) CsvField(Convert.ToString(o, InvariantNumbers)))))
            Next
        End Using
    End Sub

    Private Shared Function CsvField(ByVal s As String) As String
        If s.IndexOfAny({","c, """"c}) < 0 Then Return s
        Return """" & s.Replace("""", """""") & """"
    End Function

    ''' <summary>
    ''' Copy of aMap named filename whose feature names are taken from columns 1 and 2 (FeatureID1
    ''' and FeatureID2) of the edited table, row i - 1 for feature i.
    ''' </summary>
    Public Shared Function SaveMapTabletoMapset(ByVal table As DataTable, ByVal aMap As VectorMapSet, ByVal filename As String) As VectorMapSet
        Dim newMap As VectorMapSet = aMap
        newMap.MapFileName = filename
        newMap.Featurenames = CType(aMap.Featurenames.Clone(), String(,))
        For i As Integer = 1 To Math.Min(aMap.NumFeatures, table.Rows.Count)
            newMap.Featurenames(1, i) = CStr(table.Rows(i - 1)(1))
            newMap.Featurenames(2, i) = CStr(table.Rows(i - 1)(2))
        Next
        Return newMap
    End Function

    ''' <summary>Builds DataTables from 2-D arrays whose index 0 is unused unless zeroBased.</summary>
    Public Class ReadDataTables
        ''' <summary>values(column, row); a column per name in colNames.</summary>
        Public Shared Function ReadColRowArrayToDataTable(ByVal values As Array, ByVal colNames() As String, ByVal zeroBased As Boolean) As DataTable
            Return ArrayToTable(values, colNames, zeroBased, 0)
        End Function

        ''' <summary>values(row, column); a column per name in colNames.</summary>
        Public Shared Function ReadRowColArrayToDataTable(ByVal values As Array, ByVal colNames() As String, ByVal zeroBased As Boolean) As DataTable
            Return ArrayToTable(values, colNames, zeroBased, 1)
        End Function

        Private Shared Function ArrayToTable(ByVal values As Array, ByVal colNames() As String, ByVal zeroBased As Boolean, ByVal colDim As Integer) As DataTable
            Dim table As New DataTable
            Dim first As Integer = If(zeroBased, 0, 1)
            For c As Integer = first To values.GetUpperBound(colDim)
                table.Columns.Add(colNames(c), values.GetType().GetElementType())
            Next
            For r As Integer = first To values.GetUpperBound(1 - colDim)
                Dim row As DataRow = table.NewRow()
                For c As Integer = first To values.GetUpperBound(colDim)
                    Dim v As Object = If(colDim = 0, values.GetValue(c, r), values.GetValue(r, c))
                    If v IsNot Nothing Then row(c - first) = v
                Next
                table.Rows.Add(row)
            Next
            Return table
        End Function
    End Class

#End Region

#Region "Point files"

    ''' <summary>
    ''' Reads station points, one per line: x, y, z, or id, x, y, z when a line has four or more
    ''' fields. Lines whose x, y or z is not a number (header lines, missing values) are skipped.
    ''' Returns the number of points; xyz(i, 0..2) holds x, y, z and z(i) the value, i from 1;
    ''' ids(i) the id when given.
    ''' </summary>
    Public Shared Function read_xyz(ByRef xyz(,) As Double, ByRef z() As Double, ByVal filename As String, ByVal delimiter As String, Optional ByRef ids() As String = Nothing) As Integer
        Dim pts As New List(Of String())
        For Each line As String In File.ReadLines(filename)
            Dim f() As String = SplitFields(line, delimiter)
            If f.Length < 3 Then Continue For
            If f.Length = 3 Then f = {"", f(0), f(1), f(2)}
            Dim d As Double
            If f.Skip(1).Take(3).All(Function(s) Double.TryParse(s, NumberStyles.Float, InvariantNumbers, d)) Then pts.Add(f)
        Next
        Dim n As Integer = pts.Count
        ReDim xyz(n, 2), z(n), ids(n)
        For i As Integer = 1 To n
            For c As Integer = 0 To 2
                xyz(i, c) = Double.Parse(pts(i - 1)(c + 1), InvariantNumbers)
            Next
            z(i) = xyz(i, 2)
            ids(i) = pts(i - 1)(0)
        Next
        Return n
    End Function

    Private Shared Function SplitFields(ByVal line As String, ByVal delimiter As String) As String()
        Dim opt As StringSplitOptions = If(String.IsNullOrWhiteSpace(delimiter), StringSplitOptions.RemoveEmptyEntries, StringSplitOptions.None)
        Return line.Split({delimiter}, opt).Select(Function(s) s.Trim()).ToArray()
    End Function

    ''' <summary>
    ''' Reads a delimited table of points: x in column xcol (from 1), y in the next column and the
    ''' values in the numz columns after y (all of them when numz is 0). After skipLines lines (and
    ''' a header line when hasHeader), reading stops at a line starting with stopText (when not
    ''' empty); lines whose x or y is not a number are skipped. xy(i, 1..2) and values(i, k) are
    ''' filled from row 1, with missingValue where a value is not a number; with readIds, ids(i, k)
    ''' holds the fields before x. Returns the number of rows; xy and values stay Nothing when there
    ''' are none or the file does not exist.
    ''' </summary>
    Public Shared Function read_xy_multi_z(ByRef xy(,) As Double, ByRef values(,) As Double, ByVal filename As String, ByVal hasHeader As Boolean,
                                           ByVal xcol As Integer, ByVal numz As Integer, ByVal delimiter As String, ByVal missingValue As Double,
                                           ByVal readIds As Boolean, ByRef ids(,) As String, ByVal skipLines As Integer, ByVal stopText As String) As Integer
        xy = Nothing : values = Nothing
        If Not File.Exists(filename) Then Return 0
        Dim rows As New List(Of String())
        Dim d As Double
        For Each line As String In File.ReadLines(filename).Skip(skipLines + If(hasHeader, 1, 0))
            If stopText <> "" AndAlso line.StartsWith(stopText) Then Exit For
            Dim f() As String = SplitFields(line, delimiter)
            If f.Length > xcol AndAlso Double.TryParse(f(xcol - 1), NumberStyles.Float, InvariantNumbers, d) AndAlso Double.TryParse(f(xcol), NumberStyles.Float, InvariantNumbers, d) Then rows.Add(f)
        Next
        Dim n As Integer = rows.Count
        If n = 0 Then Return 0
        Dim nz As Integer = If(numz > 0, numz, rows.Max(Function(f) f.Length) - xcol - 1)
        ReDim xy(n, 2), values(n, nz)
        If readIds Then ReDim ids(n, xcol - 1)
        For i As Integer = 1 To n
            Dim f() As String = rows(i - 1)
            xy(i, 1) = Double.Parse(f(xcol - 1), InvariantNumbers)
            xy(i, 2) = Double.Parse(f(xcol), InvariantNumbers)
            For k As Integer = 1 To nz
                values(i, k) = If(xcol + k < f.Length AndAlso Double.TryParse(f(xcol + k), NumberStyles.Float, InvariantNumbers, d), d, missingValue)
            Next
            For k As Integer = 1 To If(readIds, xcol - 1, 0)
                ids(i, k) = f(k - 1)
            Next
        Next
        Return n
    End Function

    ''' <summary>
    ''' A point map from xyz(i, 1..3), i from 1: one single-vertex feature per row at x, y, with
    ''' the third column as its value of interest and first name. Extents are left to the caller.
    ''' </summary>
    Public Shared Sub xyz_to_mapset(ByVal xyz(,) As Double, ByRef aMap As VectorMapSet)
        Dim n As Integer = xyz.GetUpperBound(0)
        aMap.MapFeaturesType = ShapeType.pntShp
        aMap.NumFeatures = n
        aMap.TotalNumVertices = n
        ReDim aMap.FeatureVertices(2, n), aMap.featureIndex(n), aMap.featureNumberOfVertices(n), aMap.FeatureValuesOfInterest(n), aMap.Featurenames(2, n)
        For i As Integer = 1 To n
            aMap.FeatureVertices(1, i) = xyz(i, 1)
            aMap.FeatureVertices(2, i) = xyz(i, 2)
            aMap.featureIndex(i) = i
            aMap.featureNumberOfVertices(i) = 1
            aMap.FeatureValuesOfInterest(i) = xyz(i, 3)
            aMap.Featurenames(1, i) = CStr(xyz(i, 3))
        Next
    End Sub

#End Region

End Class
