' Draws point and line graphs for a graph display form and writes color tables to text files. Both
' graph painters first call PaintGraphFrame to clear the picture box and draw the title, labels,
' axes and ticks. They then plot the form's xyplot pixel coordinates over that frame. Color
' tables, from a ColorTableInfo or a CategoryGraphics array, are written as tab-separated
' From/To/Red/Green/Blue/label rows. The .clr writer expands each category into one line per
' integer value. Data arrays are read from index 1, with index 0 skipped, while the scale arrays
' in PaintGraphFrame start at 0.
Imports gisfunctions
Partial Module GraphicFuncsFree
#Region "Graphing Functions"


    Public Sub paint_line_graph(ByVal g As Graphics, ByVal agraph As frmGraphDisplay)


        Dim i As Integer
        Dim ft As Font
        Dim x_var As Integer

        ' Column 1 of each row holds the x pixel, and columns 2 to NumberOfGraphs+1 hold each
        ' series' y pixel at that x.
        Dim xydata(,) As Integer = agraph.xyplot
        ft = New Font("Times New Roman", 10)
        Dim datpens() As Pen

        PaintGraphFrame(g, agraph, ft)
        ' draw data lines
        ReDim datpens(agraph.NumberOfGraphs)
        For i = 1 To agraph.NumberOfGraphs
            datpens(i) = New Pen(agraph.GraphColors(i), 1)
        Next
        For i = 1 To xydata.GetUpperBound(0)
            For X_Var = 1 To agraph.NumberOfGraphs
                ' Offsetting by 2 centres the 5x5 marker on the point. Unlike paint_graph, rows at
                ' 0,0 are drawn too.
                g.DrawRectangle(datpens(X_Var), xydata(i, 1) - 2, xydata(i, X_Var + 1) - 2, 5, 5)
                ' The last row has no following point, so it gets a marker but no connecting
                ' segment.
                If i < xydata.GetUpperBound(0) Then
                    g.DrawLine(datpens(X_Var), xydata(i, 1), xydata(i, X_Var + 1), xydata(i + 1, 1), xydata(i + 1, X_Var + 1))
                End If

            Next
        Next

        ' draw legend
        Dim legheight As Single
        ' ydisp_min is the lower (larger) pixel y, because the x axis is drawn there. The
        ' difference is therefore the plot height, and the legend starts halfway down it.
        legheight = (agraph.ydisp_min - agraph.ydisp_max) / 2
        Dim namelen As Integer = 0
        For X_Var = 1 To agraph.NumberOfGraphs
            If Len(agraph.GraphNames(X_Var)) > namelen Then
                namelen = Len(agraph.GraphNames(X_Var))
            End If
        Next
        ' Shifts the legend left by 3 px per character of the longest name, e.g. xdisp_max 400 and
        ' a 10-character name give x = 370.
        Dim legxstart As Single = agraph.xdisp_max - namelen * 3
        For X_Var = 1 To agraph.NumberOfGraphs
            ' Entries are stacked 20 px apart, with the first one at legheight + 20.
            g.DrawString(agraph.GraphNames(X_Var), ft, New SolidBrush(agraph.GraphColors(X_Var)), legxstart, legheight + (X_Var * 20))
        Next
    End Sub

    ''' <summary>
    ''' The scatter graph MakeGraphFromArray builds: one 5x5 square per point of xyplot (column 1
    ''' the x pixel, column 2 the y pixel). Rows left at 0,0 are points with a missing value.
    ''' </summary>
    Public Sub paint_graph(ByVal g As Graphics, ByVal agraph As frmGraphDisplay)
        Dim xydata(,) As Integer = agraph.xyplot
        PaintGraphFrame(g, agraph, New Font("Times New Roman", 10))
        For i As Integer = 1 To xydata.GetUpperBound(0)
            ' A point is skipped only when both coordinates are 0.
            If xydata(i, 1) <> 0 Or xydata(i, 2) <> 0 Then g.DrawRectangle(Pens.Blue, xydata(i, 1) - 2, xydata(i, 2) - 2, 5, 5)
        Next
    End Sub

    ''' <summary>
    ''' White background, title, axis labels, both axes and their ticks, shared by the graph
    ''' painters.
    ''' </summary>
    Private Sub PaintGraphFrame(ByVal g As Graphics, ByVal agraph As frmGraphDisplay, ByVal ft As Font)
        Dim strFormat_center, strFormat_vert_center As StringFormat
        Dim textbrush As SolidBrush = New SolidBrush(Color.Black)
        Dim axspen As Pen = New Pen(Color.Black, 1)

        ' Clearing the whole picture box first means each repaint starts from a blank image.
        g.FillRectangle(Brushes.White, 0, 0, agraph.PictureBox1.Width, agraph.PictureBox1.Height)
        ' formatting for rotated text strings
        strFormat_center = New System.Drawing.StringFormat
        strFormat_vert_center = New System.Drawing.StringFormat
        strFormat_center.Alignment = StringAlignment.Center
        strFormat_center.LineAlignment = StringAlignment.Center
        strFormat_vert_center.Alignment = StringAlignment.Center
        strFormat_vert_center.LineAlignment = StringAlignment.Center
        ' Same centring as strFormat_center, but the text runs vertically for the y label and y
        ' tick values.
        strFormat_vert_center.FormatFlags = StringFormatFlags.DirectionVertical
        ' draw title and axis labels
        g.DrawString(agraph.title, ft, Brushes.Black, agraph.PictureBox1.Width / 2, 15, strFormat_center)
        g.DrawString(agraph.label_x, ft, Brushes.Black, CInt(agraph.PictureBox1.Width / 2), CInt(agraph.PictureBox1.Height - 10), strFormat_center)
        g.DrawString(agraph.label_y, ft, Brushes.Black, 5, CInt(agraph.PictureBox1.Height / 2), strFormat_vert_center)
        ' Draws the y axis at xdisp_min from ydisp_min to ydisp_max. The next line draws the x
        ' axis along ydisp_min.
        g.DrawLine(axspen, agraph.xdisp_min, agraph.ydisp_min, agraph.xdisp_min, agraph.ydisp_max)
        g.DrawLine(axspen, agraph.xdisp_min, agraph.ydisp_min, agraph.xdisp_max, agraph.ydisp_min)
        ' draw x and y scales

        For X_Var = 0 To agraph.xscale.GetUpperBound(1)
            ' Row 2 of xscale is the tick's pixel x and row 1 its data value. The tick spans from
            ' 2 px below the axis to 5 px above it, and its label sits 10 px below.
            g.DrawLine(axspen, CInt(agraph.xscale(2, X_Var)), agraph.ydisp_min + 2, CInt(agraph.xscale(2, X_Var)), agraph.ydisp_min - 5)
            g.DrawString(CStr(Math.Round(agraph.xscale(1, X_Var), 2)), ft, textbrush, agraph.xscale(2, X_Var), agraph.ydisp_min + 10, strFormat_center)
        Next
        For Y_Var = 0 To agraph.yscale.GetUpperBound(1)
            g.DrawLine(axspen, agraph.xdisp_min + 5, CInt(agraph.yscale(2, Y_Var)), agraph.xdisp_min - 5, CInt(agraph.yscale(2, Y_Var)))
            ' Y tick values are rounded to 2 decimals and drawn vertically 15 px left of the y
            ' axis.
            g.DrawString(CStr(Math.Round(agraph.yscale(1, Y_Var), 2)), ft, textbrush, agraph.xdisp_min - 15, agraph.yscale(2, Y_Var), strFormat_vert_center)
        Next
    End Sub
    Public Sub SaveColorTableInfoToColorTableFile(ByVal colortableinfos As ColorTableInfo, ByVal afile As String)
        ' FileMode.Create overwrites any existing file at afile.
        Dim fstrm As New IO.FileStream(afile, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.Read)
        Dim sw As New IO.StreamWriter(fstrm)
        Dim i As Integer
        sw.WriteLine("From" & vbTab & "To" & vbTab & "Red" & vbTab & "Green" & vbTab & "Blue" & vbTab & "Files")
        ' The row count comes from ColorTableBrushes, so ColorTableDoubleNums and ColorTableLabels
        ' must reach at least the same upper bound.
        For i = 1 To colortableinfos.ColorTableBrushes.GetUpperBound(0)
            sw.WriteLine(CStr(colortableinfos.ColorTableDoubleNums(i, 1)) & vbTab & CStr(colortableinfos.ColorTableDoubleNums(i, 2)) & vbTab & CStr(colortableinfos.ColorTableBrushes(i).Color.R) & vbTab & CStr(colortableinfos.ColorTableBrushes(i).Color.G) & vbTab & CStr(colortableinfos.ColorTableBrushes(i).Color.B) & vbTab & colortableinfos.ColorTableLabels(i))
        Next
        ' Closing the writer flushes its buffer and closes fstrm.
        sw.Close()
    End Sub
    ''' <summary>
    ''' Writes the same header and column layout as SaveColorTableInfoToColorTableFile, taking
    ''' values from the CategoryGraphics fields.
    ''' </summary>
    Public Sub SaveCatGraphicsToColorTableFile(ByVal CatGraphics() As gisfunctions.gisTypes.CategoryGraphics, ByVal afile As String)
        Dim fstrm As New IO.FileStream(afile, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.Read)
        Dim sw As New IO.StreamWriter(fstrm)
        Dim i As Integer
        sw.WriteLine("From" & vbTab & "To" & vbTab & "Red" & vbTab & "Green" & vbTab & "Blue" & vbTab & "Files")

        For i = 1 To CatGraphics.GetUpperBound(0)
            sw.WriteLine(CStr(CatGraphics(i).FromValue) & vbTab & CStr(CatGraphics(i).ToValue) & vbTab & CStr(CatGraphics(i).FillRed) & vbTab & CStr(CatGraphics(i).FillGreen) & vbTab & CStr(CatGraphics(i).FillBlue) & vbTab & CatGraphics(i).CategoryLabel)
        Next
        sw.Close()
    End Sub
    Public Sub WriteESRIclrFileFromColorTable(ByVal aclrtablefile As String, ByVal abilfile As String)
        Dim aColorTable() As gisfunctions.gisTypes.CategoryGraphics = ReadColorTableToCatGraphics(aclrtablefile)
        ' Reads the table file into categories and reuses the CatGraphics writer, so both entry
        ' points produce identical .clr output.
        WriteESRIclrFileFromCatGraphics(aColorTable, abilfile)
    End Sub

    Public Sub WriteESRIclrFileFromCatGraphics(ByVal CatGraphics() As gisfunctions.gisTypes.CategoryGraphics, ByVal bilfilename As String)


        ' Swaps the last three characters for "clr", e.g. "dem.bil" becomes "dem.clr". This
        ' assumes a three-letter extension.
        Dim clrfilename As String = Left(bilfilename, Len(bilfilename) - 3) & "clr"

        Dim fstrm As New IO.FileStream(clrfilename, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.Read)
        Dim sw As New IO.StreamWriter(fstrm)

        '----write codes first
        Dim i As Integer
        For i = 1 To CatGraphics.GetUpperBound(0)
            ' CInt rounds to the nearest integer, with halves going to even, e.g. 2.5 becomes 2
            ' and 3.5 becomes 4.
            Dim afromval As Integer = CInt(CatGraphics(i).FromValue)
            Dim atoval As Integer = CInt(CatGraphics(i).ToValue)
            Dim j As Integer

            ' Each category yields one line per integer in the inclusive range, e.g. From 1, To 3
            ' and fill 255,0,0 give "1 255 0 0", "2 255 0 0" and "3 255 0 0". When To < From,
            ' nothing is written.
            For j = afromval To atoval

                sw.WriteLine(j & " " & CatGraphics(i).FillRed & " " & CatGraphics(i).FillGreen & " " & CatGraphics(i).FillBlue)

            Next

        Next
        sw.Close()

    End Sub
    Public Function GetColorFromEnum(ByVal colorEnum As Integer) As Color
        ' Integers outside the eight listed ColoursEnum members match no Case. The function then
        ' returns the default Color, which is Color.Empty.
        Select Case colorEnum
            Case ColoursEnum.red

                Return Color.Red
            Case ColoursEnum.green
                Return Color.Green
            Case ColoursEnum.blue
                Return Color.Blue
            Case ColoursEnum.cyan
                Return Color.Cyan
            Case ColoursEnum.magenta
                Return Color.Magenta

            Case ColoursEnum.yellow
                Return Color.Yellow
            Case ColoursEnum.black
                Return Color.Black

            Case ColoursEnum.white
                Return Color.White

        End Select

    End Function
    ''' <summary>
    ''' Wraps a PointF array so a collection of point lists can be stored as an array of structures.
    ''' </summary>
    Public Structure PointFs
        Dim arr() As System.Drawing.PointF
    End Structure


    Public Class FreeMapDisplayer

        Public aDisplay As frmSpatialDataViewer
        Public aBilFileName As String
        Public aClrTable As String
        Public DisplayGraphic As Boolean
        Public DisplayMask As Boolean
        ''' <summary>
        ''' The five public fields must be set before calling this. All other DisplayFreeMapGraphic
        ''' arguments are fixed literals.
        ''' </summary>
        Public Sub DisplayMap()
            DisplayFreeMapGraphic(aDisplay, aBilFileName, aClrTable, DisplayGraphic, DisplayMask, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)
        End Sub

    End Class
#End Region
End Module
