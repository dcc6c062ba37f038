Imports gisfunctions.gisTypes

Partial Public Class Interpolate

    ''' <summary>
    ''' Resamples the (column, row) grid InArray, laid out by InHeader, onto the grid of OutHeader.
    ''' Nearest neighbour takes the cell under each output cell centre; bilinear weighs the four
    ''' cells around it. Input values from MissingValueFrom to MissingValueTo are missing: with
    ''' IgnoreMissing, bilinear weighs only the cells that are not missing, otherwise one missing
    ''' cell with weight makes the output missing. Output centres beyond the input grid are
    ''' missing, or with ClampToEdge take the nearest edge value. A missing output cell gets the
    ''' missing value given for the array's type (Long arrays take DoubleMissingOut).
    ''' </summary>
    Public Shared Sub Resample(Of T)(ByVal InArray As T(,), ByVal InHeader As BilHeader, ByRef OutArray As T(,), ByVal OutHeader As BilHeader, ByRef Info As String, ByVal Technique As ResamplingTechnique, ByVal IgnoreMissing As Boolean, ByVal ClampToEdge As Boolean, ByVal ByteMissingOut As Byte, ByVal ShortMissingOut As Short, ByVal IntegerMissingOut As Integer, ByVal SingleMissingOut As Single, ByVal DoubleMissingOut As Double, ByVal MissingValueFrom As Double, ByVal MissingValueTo As Double)
        Dim missingOut As Double
        Select Case Type.GetTypeCode(GetType(T))
            Case TypeCode.Byte : missingOut = ByteMissingOut
            Case TypeCode.Int16 : missingOut = ShortMissingOut
            Case TypeCode.Int32 : missingOut = IntegerMissingOut
            Case TypeCode.Single : missingOut = SingleMissingOut
            Case Else : missingOut = DoubleMissingOut
        End Select
        Dim lastCol As Integer = InHeader.ncols - 1, lastRow As Integer = InHeader.nrows - 1
        Dim cell = Function(col As Integer, row As Integer) CDbl(CObj(InArray(Math.Min(Math.Max(col, 0), lastCol), Math.Min(Math.Max(row, 0), lastRow))))
        Dim isMissing = Function(v As Double) v >= MissingValueFrom And v <= MissingValueTo
        ReDim OutArray(OutHeader.ncols - 1, OutHeader.nrows - 1)
        For r As Integer = 0 To OutHeader.nrows - 1
            For c As Integer = 0 To OutHeader.ncols - 1
                ' Output cell centre in input cell units, whole numbers at input cell centres.
                Dim fx As Double = (OutHeader.ulxmap + c * OutHeader.xdim - InHeader.ulxmap) / InHeader.xdim
                Dim fy As Double = (InHeader.ulymap - OutHeader.ulymap + r * OutHeader.ydim) / InHeader.ydim
                If ClampToEdge Then
                    fx = Math.Min(Math.Max(fx, 0), lastCol)
                    fy = Math.Min(Math.Max(fy, 0), lastRow)
                End If
                Dim value As Double = missingOut
                If fx >= -0.5 And fx <= lastCol + 0.5 And fy >= -0.5 And fy <= lastRow + 0.5 Then
                    If Technique = ResamplingTechnique.Bilinear Then
                        Dim c0 As Integer = CInt(Math.Floor(fx)), r0 As Integer = CInt(Math.Floor(fy))
                        Dim sum As Double = 0, weights As Double = 0
                        Dim anyMissing As Boolean = False
                        For dr As Integer = 0 To 1
                            For dc As Integer = 0 To 1
                                Dim w As Double = Math.Abs(1 - dc - (fx - c0)) * Math.Abs(1 - dr - (fy - r0))
                                Dim v As Double = cell(c0 + dc, r0 + dr)
                                If w > 0 And isMissing(v) Then
                                    anyMissing = True
                                ElseIf w > 0 Then
                                    sum += w * v
                                    weights += w
                                End If
                            Next
                        Next
                        If weights > 0 And (IgnoreMissing Or Not anyMissing) Then value = sum / weights
                    Else
                        Dim v As Double = cell(CInt(Math.Floor(fx + 0.5)), CInt(Math.Floor(fy + 0.5)))
                        If Not isMissing(v) Then value = v
                    End If
                End If
                OutArray(c, r) = CType(Convert.ChangeType(value, GetType(T)), T)
            Next
        Next
        Info = String.Format("Resampled {0} x {1} cells to {2} x {3} cells ({4})", InHeader.ncols, InHeader.nrows, OutHeader.ncols, OutHeader.nrows, Technique)
    End Sub

End Class
