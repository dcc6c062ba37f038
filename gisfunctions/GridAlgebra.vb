Imports System.Globalization
Imports System.Text.RegularExpressions

''' <summary>
''' Cell-by-cell algebra over grids on one analysis grid (AnalysisGridHdr). Each line
''' "name = right side" defines a variable: a quoted file name reads that grid onto the analysis
''' grid, any other right side is an expression of numbers, variables, + - * /, comparisons
''' (&gt; &lt; &gt;= &lt;= &lt;&gt; ==, giving 1 or 0), if(condition, a, b) and the functions listed in
''' the program's grid-algebra template. A cell where any grid variable of the expression lies in
''' MissingValueFrom..MissingValueTo, or whose result is not a finite number, gets MissingValueFrom.
''' Variables set from a number or from numbers only are constants and never count as missing,
''' until their array is replaced.
''' </summary>
Public Class GridAlgebra

    ''' <summary>A variable: its name (lower case), its file and its cells in row order.</summary>
    Public Structure AlgebraVariable
        Public VarName As String
        Public VarFileName As String
        Public VarArray() As Single
        ''' <summary>VarFileName is the grid the values were read from, not a file to save to.</summary>
        Friend IsInput As Boolean
    End Structure

    ''' <summary>Variables from index 1; index 0 is unused.</summary>
    Public UsedVariables() As AlgebraVariable = New AlgebraVariable(0) {}
    Public AnalysisGridFile As String = ""
    Public AnalysisGridHdr As gisTypes.BilHeader
    Public OutputFolder As String = ""
    Public MissingValueFrom As Double = -9999
    Public MissingValueTo As Double = -9999

    ''' <summary>For each variable set as a constant, the array made for it.</summary>
    Private ConstantArrays()() As Single = New Single(0)() {}

    ''' <summary>
    ''' Defines or redefines the variable on the left of the first "=". A line that cannot be
    ''' read (unknown variable or function, bad syntax) changes nothing.
    ''' </summary>
    Public Sub ReadAlgebraInfo(ByVal Line As String)
        Dim eq As Integer = Line.IndexOf("="c)
        If eq < 1 Then Return
        Dim name As String = Line.Substring(0, eq).Trim.ToLower
        Dim rhs As String = Line.Substring(eq + 1).Trim
        ' Callers join numbers into the line in the current culture, e.g. "maxratio=" & 2.5.
        Dim number As Double
        If Double.TryParse(rhs, NumberStyles.Float, CultureInfo.CurrentCulture, number) Then rhs = number.ToString("R", CultureInfo.InvariantCulture)
        Dim values() As Single
        Dim isConstant As Boolean = False
        Dim isInput As Boolean = rhs.StartsWith(Chr(34))
        If isInput Then
            rhs = rhs.Trim(Chr(34))
            If AnalysisGridHdr.ncols = 0 Then
                AnalysisGridFile = rhs
                AnalysisGridHdr = MapIO.ReadBil_HeaderFile(rhs)
            End If
            values = Nothing
            MapIO.ReadClipResampleAnyBilImageTo1DArray(rhs, AnalysisGridHdr, values, MissingValueFrom, MissingValueTo, MissingValueFrom)
            If values Is Nothing Then values = Enumerable.Repeat(CSng(MissingValueFrom), CellCount).ToArray
        Else
            Try
                Dim parser As New ExpressionParser(rhs.ToLower, Me)
                values = parser.Evaluate()
                isConstant = parser.GridInputs.Count = 0
            Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is IndexOutOfRangeException
                Return
            End Try
        End If
        Dim index As Integer = GetOrAddVariable(name)
        With UsedVariables(index)
            ' A grid read from a file no longer names the variable's file once it is recomputed.
            If isInput Then
                .VarFileName = rhs
            ElseIf .IsInput Then
                .VarFileName = ""
            End If
            .VarArray = values
            .IsInput = isInput
        End With
        ConstantArrays(index) = If(isConstant, values, Nothing)
    End Sub

    ''' <summary>Sets the file a variable is saved to; the variable is created when new.</summary>
    Public Sub SetVarFileName(ByVal VarName As String, ByVal FileName As String)
        Dim index As Integer = GetOrAddVariable(VarName.ToLower)
        UsedVariables(index).VarFileName = FileName
        UsedVariables(index).IsInput = False
    End Sub

    ''' <summary>Index of a variable in UsedVariables, 0 when there is none of that name.</summary>
    Public Function GetVarNameIndex(ByVal VarName As String) As Integer
        For i As Integer = 1 To UsedVariables.GetUpperBound(0)
            If UsedVariables(i).VarName = VarName.ToLower Then Return i
        Next
        Return 0
    End Function

    Private Function GetOrAddVariable(ByVal VarName As String) As Integer
        Dim index As Integer = GetVarNameIndex(VarName)
        If index = 0 Then
            index = UsedVariables.Length
            ReDim Preserve UsedVariables(index)
            ReDim Preserve ConstantArrays(index)
            UsedVariables(index).VarName = VarName
        End If
        Return index
    End Function

    Private ReadOnly Property CellCount As Integer
        Get
            Return AnalysisGridHdr.ncols * AnalysisGridHdr.nrows
        End Get
    End Property

    Private Function IsConstant(ByVal index As Integer) As Boolean
        Return ConstantArrays(index) IsNot Nothing AndAlso ConstantArrays(index) Is UsedVariables(index).VarArray
    End Function

#Region "Saving"

    ''' <summary>Saves a variable as 32-bit floats. See SaveTo for the file and the result.</summary>
    Public Function Save(ByVal VarName As String, Optional ByVal FileName As String = "") As Boolean
        Return SaveTo(VarName, FileName, Sub(f, v) MapIO.writeArrayToBilFile(f, v, AnalysisGridHdr))
    End Function

    ''' <summary>Saves a variable as bytes, rounded and held to 0..255.</summary>
    Public Function SaveAs8Bit(ByVal VarName As String, Optional ByVal FileName As String = "") As Boolean
        Return SaveTo(VarName, FileName, Sub(f, v) MapIO.writeArrayToBilFile(f, v.Select(Function(x) CByte(Math.Min(Math.Max(Math.Round(x), 0), 255))).ToArray, AnalysisGridHdr))
    End Function

    ''' <summary>Saves a variable as 16-bit integers, rounded and held to the Short range.</summary>
    Public Function SaveAs16Bit(ByVal VarName As String, Optional ByVal FileName As String = "") As Boolean
        Return SaveTo(VarName, FileName, Sub(f, v) MapIO.writeArrayToBilFile(f, v.Select(Function(x) CShort(Math.Min(Math.Max(Math.Round(x), Short.MinValue), Short.MaxValue))).ToArray, AnalysisGridHdr))
    End Function

    ''' <summary>Saves as the smallest integer type when every cell is a whole number, otherwise as floats.</summary>
    Public Function SaveAsOptimum(ByVal VarName As String, Optional ByVal FileName As String = "") As Boolean
        Return SaveTo(VarName, FileName,
            Sub(f, v)
                If v.All(Function(x) x = Math.Round(x)) Then
                    MapIO.WriteArrayToOptimumIntBilFile(f, v, AnalysisGridHdr)
                Else
                    MapIO.writeArrayToBilFile(f, v, AnalysisGridHdr)
                End If
            End Sub)
    End Function

    ''' <summary>Saves a variable rounded to the smallest integer type that holds it.</summary>
    Public Function SaveAsOptimumInt(ByVal VarName As String, Optional ByVal FileName As String = "") As Boolean
        Return SaveTo(VarName, FileName, Sub(f, v) MapIO.WriteArrayToOptimumIntBilFile(f, v, AnalysisGridHdr))
    End Function

    ''' <summary>
    ''' Writes a variable with the analysis grid's header. The file is FileName (in OutputFolder when
    ''' it has no folder), else the file set by SetVarFileName, else OutputFolder, the name and
    ''' ".bil". False when the variable has no values, no folder is known or writing fails.
    ''' </summary>
    Private Function SaveTo(ByVal VarName As String, ByVal FileName As String, ByVal write As Action(Of String, Single())) As Boolean
        Dim index As Integer = GetVarNameIndex(VarName)
        If index = 0 OrElse UsedVariables(index).VarArray Is Nothing Then Return False
        With UsedVariables(index)
            If FileName = "" AndAlso .VarFileName <> "" AndAlso Not .IsInput Then FileName = .VarFileName
            If FileName = "" Then FileName = .VarName & ".bil"
            If Path.GetDirectoryName(FileName) = "" Then
                If OutputFolder = "" Then Return False
                FileName = Path.Combine(OutputFolder, FileName)
            End If
            Try
                write(FileName, .VarArray)
            Catch ex As IOException
                Return False
            Catch ex As UnauthorizedAccessException
                Return False
            End Try
            .VarFileName = FileName
            .IsInput = False
        End With
        Return True
    End Function

#End Region

    ''' <summary>Recursive-descent reader that turns an expression into a function of the cell index.</summary>
    Private Class ExpressionParser
        Private ReadOnly Owner As GridAlgebra
        Private ReadOnly Tokens As New List(Of String)
        Private Pos As Integer
        Private ReadOnly Root As Func(Of Integer, Double)
        ''' <summary>Arrays of the non-constant variables the expression reads.</summary>
        Public ReadOnly GridInputs As New List(Of Single())

        Public Sub New(ByVal Text As String, ByVal Owner As GridAlgebra)
            Me.Owner = Owner
            Dim re As New Regex("\s*(\d+\.?\d*(e[-+]?\d+)?|\.\d+(e[-+]?\d+)?|[a-z_][a-z0-9_]*|>=|<=|<>|==|[-+*/(),<>=])")
            Dim at As Integer = 0
            While at < Text.Length
                Dim m As Match = re.Match(Text, at)
                If Not m.Success OrElse m.Index <> at Then
                    If Text.Substring(at).Trim = "" Then Exit While
                    Throw New FormatException("Cannot read """ & Text.Substring(at) & """")
                End If
                Tokens.Add(m.Groups(1).Value)
                at += m.Length
            End While
            Root = Comparison()
            If Pos < Tokens.Count Then Throw New FormatException("Unexpected """ & Tokens(Pos) & """")
        End Sub

        Public Function Evaluate() As Single()
            Dim n As Integer = Owner.CellCount
            Dim result(n - 1) As Single
            Dim missing As Single = CSng(Owner.MissingValueFrom)
            For i As Integer = 0 To n - 1
                Dim isMissing As Boolean = False
                For Each g As Single() In GridInputs
                    If g(i) >= Owner.MissingValueFrom AndAlso g(i) <= Owner.MissingValueTo Then isMissing = True : Exit For
                Next
                If isMissing Then
                    result(i) = missing
                Else
                    Dim v As Double = Root(i)
                    result(i) = If(Double.IsNaN(v) OrElse Double.IsInfinity(v), missing, CSng(v))
                End If
            Next
            Return result
        End Function

        Private Function Peek() As String
            Return If(Pos < Tokens.Count, Tokens(Pos), "")
        End Function

        Private Sub Expect(ByVal token As String)
            If Peek() <> token Then Throw New FormatException("Expected """ & token & """")
            Pos += 1
        End Sub

        Private Function Comparison() As Func(Of Integer, Double)
            Dim a As Func(Of Integer, Double) = Additive()
            Dim op As String = Peek()
            If Not {">", "<", ">=", "<=", "<>", "==", "="}.Contains(op) Then Return a
            Pos += 1
            Dim b As Func(Of Integer, Double) = Additive()
            Select Case op
                Case ">" : Return Function(i) If(a(i) > b(i), 1, 0)
                Case "<" : Return Function(i) If(a(i) < b(i), 1, 0)
                Case ">=" : Return Function(i) If(a(i) >= b(i), 1, 0)
                Case "<=" : Return Function(i) If(a(i) <= b(i), 1, 0)
                Case "<>" : Return Function(i) If(a(i) <> b(i), 1, 0)
                Case Else : Return Function(i) If(a(i) = b(i), 1, 0)
            End Select
        End Function

        Private Function Additive() As Func(Of Integer, Double)
            Dim a As Func(Of Integer, Double) = Term()
            While Peek() = "+" OrElse Peek() = "-"
                Dim op As String = Tokens(Pos)
                Pos += 1
                Dim l As Func(Of Integer, Double) = a, r As Func(Of Integer, Double) = Term()
                If op = "+" Then a = Function(i) l(i) + r(i) Else a = Function(i) l(i) - r(i)
            End While
            Return a
        End Function

        Private Function Term() As Func(Of Integer, Double)
            Dim a As Func(Of Integer, Double) = Unary()
            While Peek() = "*" OrElse Peek() = "/"
                Dim op As String = Tokens(Pos)
                Pos += 1
                Dim l As Func(Of Integer, Double) = a, r As Func(Of Integer, Double) = Unary()
                If op = "*" Then a = Function(i) l(i) * r(i) Else a = Function(i) l(i) / r(i)
            End While
            Return a
        End Function

        Private Function Unary() As Func(Of Integer, Double)
            If Peek() = "-" Then
                Pos += 1
                Dim a As Func(Of Integer, Double) = Unary()
                Return Function(i) -a(i)
            End If
            If Peek() = "+" Then Pos += 1 : Return Unary()
            Return Primary()
        End Function

        Private Function Primary() As Func(Of Integer, Double)
            Dim t As String = Peek()
            Pos += 1
            If t = "(" Then
                Dim inner As Func(Of Integer, Double) = Comparison()
                Expect(")")
                Return inner
            End If
            Dim number As Double
            If Double.TryParse(t, NumberStyles.Float, CultureInfo.InvariantCulture, number) Then Return Function(i) number
            If t = "" OrElse Not Char.IsLetter(t(0)) AndAlso t(0) <> "_"c Then Throw New FormatException("Unexpected """ & t & """")
            If Peek() = "(" Then
                Pos += 1
                Dim args As New List(Of Func(Of Integer, Double)) From {Comparison()}
                While Peek() = ","
                    Pos += 1
                    args.Add(Comparison())
                End While
                Expect(")")
                Return MathFunction(t, args)
            End If
            Dim index As Integer = Owner.GetVarNameIndex(t)
            If index = 0 Then Throw New FormatException("Unknown variable """ & t & """")
            Dim values() As Single = Owner.UsedVariables(index).VarArray
            If values Is Nothing Then Throw New FormatException("Variable """ & t & """ has no values")
            If Not Owner.IsConstant(index) Then GridInputs.Add(values)
            Return Function(i) values(i)
        End Function

        Private Shared Function MathFunction(ByVal name As String, ByVal args As List(Of Func(Of Integer, Double))) As Func(Of Integer, Double)
            Dim a As Func(Of Integer, Double) = args(0)
            If args.Count = 3 AndAlso name = "if" Then
                Dim b As Func(Of Integer, Double) = args(1), c As Func(Of Integer, Double) = args(2)
                Return Function(i) If(a(i) <> 0, b(i), c(i))
            End If
            If args.Count = 1 Then
                Dim f As Func(Of Double, Double)
                Select Case name
                    Case "abs" : f = AddressOf Math.Abs
                    Case "acos" : f = AddressOf Math.Acos
                    Case "asin" : f = AddressOf Math.Asin
                    Case "atan" : f = AddressOf Math.Atan
                    Case "ceiling" : f = AddressOf Math.Ceiling
                    Case "cos" : f = AddressOf Math.Cos
                    Case "cosh" : f = AddressOf Math.Cosh
                    Case "exp" : f = AddressOf Math.Exp
                    Case "floor" : f = AddressOf Math.Floor
                    Case "log" : f = AddressOf Math.Log
                    Case "log10" : f = AddressOf Math.Log10
                    Case "round" : f = AddressOf Math.Round
                    Case "sign" : f = Function(x) Math.Sign(x)
                    Case "sin" : f = AddressOf Math.Sin
                    Case "sinh" : f = AddressOf Math.Sinh
                    Case "sqrt" : f = AddressOf Math.Sqrt
                    Case "tan" : f = AddressOf Math.Tan
                    Case "tanh" : f = AddressOf Math.Tanh
                    Case "truncate" : f = AddressOf Math.Truncate
                    Case "deg2rad" : f = Function(x) x * Math.PI / 180
                    Case "rad2deg" : f = Function(x) x * 180 / Math.PI
                    Case Else : Throw New FormatException("Unknown function """ & name & """")
                End Select
                Return Function(i) f(a(i))
            End If
            If args.Count = 2 Then
                Dim b As Func(Of Integer, Double) = args(1)
                Dim f As Func(Of Double, Double, Double)
                Select Case name
                    Case "atan2" : f = AddressOf Math.Atan2
                    Case "bigmul" : f = Function(x, y) x * y
                    Case "ieeeremainder" : f = AddressOf Math.IEEERemainder
                    Case "log" : f = AddressOf Math.Log
                    Case "max" : f = AddressOf Math.Max
                    Case "min" : f = AddressOf Math.Min
                    Case "pow" : f = AddressOf Math.Pow
                    Case "round" : f = Function(x, d) Math.Round(x, CInt(d))
                    Case "divrem" : f = Function(x, y) Math.Truncate(Math.Round(x) / Math.Round(y))
                    Case Else : Throw New FormatException("Unknown function """ & name & """")
                End Select
                Return Function(i) f(a(i), b(i))
            End If
            Throw New FormatException("Function """ & name & """ does not take " & args.Count & " arguments")
        End Function
    End Class

End Class
