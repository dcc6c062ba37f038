Imports gisfunctions.gisTypes

''' <summary>Reprojection of WinDisp images onto geographic grids.</summary>
Public Class Projection

    ' Clarke 1866 ellipsoid: semi-major axis in metres and squared eccentricity.
    Private Const SemiMajorAxis As Double = 6378206.4
    Private Const Eccentricity2 As Double = 0.00676865799760964

    ''' <summary>
    ''' Fills the geographic 8-bit grid of OutputHeader from an Albers equal-area (projection 8)
    ''' WinDisp image: each output cell takes the image cell its centre projects into, or the
    ''' image's missing value when that lies outside the image. For any other image nothing is
    ''' written, ErrorMessage says why and False is returned.
    ''' </summary>
    Public Shared Function reproject_image_inverse(ByVal InputImage As String, ByVal OutputBil As String, ByVal OutputHeader As BilHeader, ByVal Progress As System.Windows.Forms.ProgressBar, ByRef ErrorMessage As String) As Boolean
        Dim h As WindispHeader = MapIO.ReadWindispheader(InputImage)
        Dim image() As Byte
        MapIO.ReadWindispImageTo1DArray(InputImage, image)
        If image Is Nothing OrElse h.Projection <> 8 OrElse h.DX = 0 OrElse h.DY = 0 Then
            ErrorMessage = "Only WinDisp images in Albers equal-area projection can be reprojected: " & InputImage
            Return False
        End If
        ' Albers equal-area conic on the ellipsoid (Snyder, Map Projections, eq. 14-1 to 14-12).
        Dim rad As Double = Math.PI / 180, e As Double = Math.Sqrt(Eccentricity2)
        Dim q = Function(lat As Double) (1 - Eccentricity2) * (Math.Sin(lat * rad) / (1 - Eccentricity2 * Math.Sin(lat * rad) ^ 2) - Math.Log((1 - e * Math.Sin(lat * rad)) / (1 + e * Math.Sin(lat * rad))) / (2 * e))
        Dim m = Function(lat As Double) Math.Cos(lat * rad) / Math.Sqrt(1 - Eccentricity2 * Math.Sin(lat * rad) ^ 2)
        Dim n As Double = (m(h.Parallel1) ^ 2 - m(h.Parallel2) ^ 2) / (q(h.Parallel2) - q(h.Parallel1))
        Dim albersC As Double = m(h.Parallel1) ^ 2 + n * q(h.Parallel1)
        Dim rho0 As Double = SemiMajorAxis * Math.Sqrt(albersC - n * q(h.LatCenter)) / n
        Dim out(OutputHeader.ncols * OutputHeader.nrows - 1) As Byte
        For r As Integer = 0 To OutputHeader.nrows - 1
            Dim rho As Double = SemiMajorAxis * Math.Sqrt(albersC - n * q(OutputHeader.ulymap - r * OutputHeader.ydim)) / n
            For c As Integer = 0 To OutputHeader.ncols - 1
                Dim theta As Double = n * (OutputHeader.ulxmap + c * OutputHeader.xdim - h.LongCenter) * rad
                ' Image cell of the projected point; DX and DY are in km.
                Dim col As Integer = CInt(Math.Floor(h.XCenter + rho * Math.Sin(theta) / 1000 / h.DX + 0.5))
                Dim row As Integer = CInt(Math.Floor(h.yCenter - (rho0 - rho * Math.Cos(theta)) / 1000 / h.DY + 0.5))
                out(r * OutputHeader.ncols + c) = If(col >= 0 And col < h.Width And row >= 0 And row < h.Height, image(row * h.Width + col), h.Missing)
            Next
            If Progress IsNot Nothing Then Progress.Value = CInt(100 * (r + 1) / OutputHeader.nrows)
        Next
        MapIO.writeArrayToBilFile(OutputBil, out, OutputHeader)
        Return True
    End Function

End Class
