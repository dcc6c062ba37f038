' Builds and checks a linear regression model for each feature, where a feature is the set of
' OutDataTable rows whose PredictantFeatureField equals one name from the feature list.
' PopulateRegressForm lists every numeric column with its one-variable R2 against the chosen
' dependent column, and the user moves columns into lstModelParameters, whose order becomes the
' predictor order. Try Model fits a multiple regression on the rows where none of the chosen
' values is null, and stores the result in Solutions at FeaturePosInTable. The graph,
' cross-validation, contingency-table and forecast handlers all reuse that row filtering and that
' fit. Save writes every entry of Solutions to the models table. The Load handler must run first,
' because it opens the models table and sizes Solutions, and the cross-validation paths click Try
' Model at their end to restore the fit that uses all rows.
Imports gisfunctions
Imports gisfunctions.IO
Imports WRSIconstants
Imports gisfunctions.PrintStuff
Imports gisfunctions.MapIO
Imports gisfunctions.gisTypes
Imports gisfunctions.Statistics
Imports gisfunctions.ImageGlobalStatistics


''' <summary>
''' The feature list is the VectorField column of PredictorsMapset.MapDataTable when the mapset has
''' FeatureVertices, and FeatureNames otherwise. Every handler makes that same test, so
''' FeaturePosInTable, Solutions and the feature label all index into whichever list was chosen.
''' </summary>
Public Class frmRegressSingleModel
    '======================================================
    Public OutDataTable As DataTable
    ''' <summary>
    ''' Its FeatureVertices being Nothing or not decides which feature list the form walks, and its
    ''' MapDataTable supplies the names in row order.
    ''' </summary>
    Public PredictorsMapset As VectorMapSet
    ''' <summary>
    ''' Column of the mapset attribute table holding each feature's name. It is read by row position
    ''' while moving through features.
    ''' </summary>
    Public VectorField As String
    ''' <summary>
    ''' Column of OutDataTable matched against the feature name in every Select filter. Apostrophes
    ''' in the name are doubled in most filters, so a name containing one still parses as a string
    ''' literal.
    ''' </summary>
    Public PredictantFeatureField As String
    ''' <summary>
    ''' Shown in the predictant label and in the model title, and stored as CropName on each
    ''' solution for the database calls that take UseCropName.
    ''' </summary>
    Public PredictantVariable As String
    ''' <summary>
    ''' Header and width arrays are used from index 1 only. Index 0 stays empty because the Load
    ''' loop starts at 1.
    ''' </summary>
    Dim ColumnHeaders() As String
    Dim ColumnWidths() As Integer
    Dim totalColWidth As Integer
    ''' <summary>
    ''' Rows of OutDataTable for the current feature. PopulateRegressForm and each fitting handler
    ''' run their own Select into it before reading, so no handler depends on another having set it.
    ''' </summary>
    Dim FoundRows() As DataRow
    ''' <summary>
    ''' Predictor matrix for MultipleRegression, indexed (predictor, observation) from 1, with
    ''' predictors in lstModelParameters order. Only the observation bound is trimmed after filling,
    ''' because ReDim Preserve can change only the last dimension.
    ''' </summary>
    Dim MultiRegrVarsArray(,) As Double
    Dim Title1Font As Font = New Font("Arial", 12, FontStyle.Bold)
    Dim NormalFont As Font = New Font("Arial", 10, FontStyle.Regular)
    ''' <summary>
    ''' One regression solution per feature, at the same index as the feature list. An entry whose
    ''' SolnCoeffs is Nothing counts as having no model, both when showing and when saving.
    ''' </summary>
    Dim Solutions() As RegrSol
    ''' <summary>
    ''' Index of the feature being shown. It stays 0 when no feature passes PopulateRegressForm
    ''' during Load.
    ''' </summary>
    Dim FeaturePosInTable As Integer
    ''' <summary>
    ''' Missing-value range handed to LeastSquaresSimpleLinear when the per-variable R2 column is
    ''' computed.
    ''' </summary>
    Dim missingvalue_from As Integer = -9999
    Dim missingvalue_to As Integer = -9999

    '*****************************
    Public selectedregion As Integer
    Public regionsvectorfile As String
    Public PredictorListFile As String
    Public PredictorListArray() As String
    Public Predictor_MissingValue_from As Integer
    Public Predictor_MissingValue_to As Integer
    Public PredictantListArray() As String
    Public PredictantMissingFrom As Integer
    Public PredictantMissingTo As Integer

    Public PredictantAverages(,) As Double
    Public PredictorAverages(,) As Double

    ''' <summary>
    ''' Table name passed to OpenModelTableFromDataBase. UseCropName goes to that call and to the
    ''' copy, update and delete calls, which also receive the solution's CropName.
    ''' </summary>
    Public ModelsTable As String = "ClimateModels"
    Public UseCropName As Boolean = False
    '*****************************
    Public PredictantRegionNames() As String
    ''' <summary>
    ''' Feature names used when PredictorsMapset has no FeatureVertices. Solutions is sized to its
    ''' upper bound, so entry i belongs to FeatureNames(i).
    ''' </summary>
    Public FeatureNames() As String


    ''' <summary>
    ''' Current-season predictor values for the forecast, paired by index with
    ''' CurrentPredictorColNames starting at 1. runforecast turns them into a table whose first row
    ''' gives each model predictor's value by column name.
    ''' </summary>
    Public CurrentPredictorAverages(,) As Double
    Public CurrentPredictorColNames() As String
    '=================NEW VARIABLES FOR FORECASTING=========================================
    Dim percentile00 As Double
    ''' <summary>
    ''' Tercile cut-offs of the observed values from the last cross-validation. percentile00 and
    ''' percentile100 are set to the Double extremes so the lowest and highest classes are
    ''' open-ended, and percentile33 and percentile67 sit at 33.3 and 66.7 percent.
    ''' </summary>
    Dim percentile33 As Double
    Dim percentile67 As Double
    Dim percentile100 As Double
    ''' <summary>
    ''' Standard deviation of the leave-one-out residuals (predicted minus observed). runforecast
    ''' uses it as the spread when it turns the point forecast into class probabilities.
    ''' </summary>
    Dim XValidResid_stddev As Double
    '=======================================================================================


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Creates a table named tbl with a single string column PredctZone, and a data set named dsn.
    ''' Both are held only in locals.
    ''' </summary>
    Public Sub CreateFakeOutDataTable()
        Dim _dataTable As DataTable = New DataTable("tbl")
        Dim _DataSet As DataSet = New DataSet("dsn")
        Dim PredctZoneColumn As DataColumn = New DataColumn("PredctZone", Type.GetType("System.String"))
        _dataTable.Columns.Add(PredctZoneColumn)

    End Sub

  
    ''' <summary>
    ''' Order matters here. The dependent variable must be chosen before PopulateRegressForm runs,
    ''' because with no selection it lists names only and returns False. The models table is opened
    ''' only after the first acceptable feature is found, and Solutions is then rebuilt so each
    ''' entry can be filled from the database.
    ''' </summary>
    Private Sub frmRegressModel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim aFeature As String
        Dim i As Integer
        Dim LoadResult As Boolean

        lblPredictantName.Text = "Predictant: " & PredictantVariable

        ' Two-column list view: the variable name and its one-variable R2 against the dependent
        ' column. Both arrays have upper bound 2 so that indices 1 and 2 hold the two columns.
        ReDim ColumnHeaders(2)
        ReDim ColumnWidths(2)
        ColumnHeaders(1) = "Variable"
        ColumnHeaders(2) = "R2"

        ColumnWidths(1) = 120
        ColumnWidths(2) = 50

        ' First sizing of Solutions, so entries exist before the models table is read. It is sized
        ' again below, after OpenModelTableFromDataBase.
        If (Not IsNothing(PredictorsMapset.FeatureVertices)) Then
            ReDim Solutions(PredictorsMapset.MapDataTable.Rows.Count)
            ' The label starts at the first feature, so a name is shown even if no feature
            ' qualifies later.
            lblVectorFeature.Text = CStr(PredictorsMapset.MapDataTable.Rows(0)(VectorField))
        Else
            ReDim Solutions(FeatureNames.GetUpperBound(0))
            lblVectorFeature.Text = FeatureNames(0)
        End If
        
        lvwVariables.GridLines = True
        lvwVariables.View = View.Details

        For i = 1 To ColumnHeaders.GetUpperBound(0)
            lvwVariables.Columns.Add(ColumnHeaders(i), ColumnWidths(i), HorizontalAlignment.Center)
            totalColWidth += ColumnWidths(i)
        Next i
        ' Columns(1) is the R2 column, because the headers were added starting from array index 1.
        lvwVariables.Columns(1).TextAlign = HorizontalAlignment.Left
        lvwVariables.FullRowSelect = True

        ' Picks the default dependent variable. A column named yield, yld or prdctntvalue (any
        ' case) always takes the selection, while a production-type name is taken only if no
        ' yield-type column came before it. With columns Prod then Yield, Yield ends selected;
        ' with Yield then Prod it stays Yield.
        Dim YieldHasBeenSet As Boolean = False
        For i = 0 To OutDataTable.Columns.Count - 1
            If OutDataTable.Columns(i).DataType.Equals(Type.GetType("System.String")) = False Then
                cmbDependentVariable.Items.Add(OutDataTable.Columns(i).ColumnName)
                Select Case OutDataTable.Columns(i).ColumnName.ToLower
                    Case "yield", "yld", "prdctntvalue"
                        cmbDependentVariable.SelectedItem = OutDataTable.Columns(i).ColumnName
                        YieldHasBeenSet = True
                    Case "production", "prod", "prd", "prdn"
                        If YieldHasBeenSet = False Then cmbDependentVariable.SelectedItem = OutDataTable.Columns(i).ColumnName
                    Case Else
                End Select
            End If
        Next


        ' Walks the features in order and stops at the first one PopulateRegressForm accepts,
        ' meaning it has at least two non-null dependent values. That feature becomes current and
        ' its list stays on screen.
        If (Not IsNothing(PredictorsMapset.FeatureVertices)) Then
            For i = 0 To PredictorsMapset.MapDataTable.Rows.Count - 1
                aFeature = CStr(PredictorsMapset.MapDataTable.Rows(i)(VectorField))
                LoadResult = PopulateRegressForm(aFeature)
                If LoadResult = True Then
                    lblVectorFeature.Text = aFeature
                    FeaturePosInTable = i
                    Exit For
                End If
            Next i
            ' The models table must be open before CopyDBdataToSolns, which fills each solution's
            ' stored model using its FeatureName and CropName.
            OpenModelTableFromDataBase(ModelsTable, UseCropName)
            ' Re-dimensioning clears every solution, so FeatureName and CropName are set again
            ' before each copy from the database.
            ReDim Solutions(PredictorsMapset.MapDataTable.Rows.Count)
            For i = 0 To PredictorsMapset.MapDataTable.Rows.Count - 1
                Solutions(i).FeatureName = CStr(PredictorsMapset.MapDataTable.Rows(i)(VectorField))
                Solutions(i).CropName = PredictantVariable
                CopyDBdataToSolns(Solutions(i), UseCropName)
            Next

            ' A stored model for the current feature is shown, and its predictors are put back in
            ' the parameter list. VariableNames holds Const at index 1, so predictors start at
            ' index 2.
            If Not (IsNothing(Solutions(FeaturePosInTable).SolnCoeffs)) Then
                WriteModelToScreen()
                For i = 2 To Solutions(FeaturePosInTable).VariableNames.GetUpperBound(0)
                    lstModelParameters.Items.Add(Solutions(FeaturePosInTable).VariableNames(i))
                Next
            End If

        Else

            ' Same search, database load and display as the mapset branch, over FeatureNames
            ' instead of the attribute table.
            For i = 0 To FeatureNames.GetUpperBound(0)
                aFeature = FeatureNames(i)
                LoadResult = PopulateRegressForm(aFeature)
                If LoadResult = True Then
                    lblVectorFeature.Text = aFeature
                    FeaturePosInTable = i
                    Exit For
                End If

            Next
            OpenModelTableFromDataBase(ModelsTable, UseCropName)
            ReDim Solutions(FeatureNames.GetUpperBound(0))
            For i = 0 To FeatureNames.GetUpperBound(0)
                Solutions(i).FeatureName = FeatureNames(i)
                Solutions(i).CropName = PredictantVariable
                CopyDBdataToSolns(Solutions(i), UseCropName)
            Next

            If Not (IsNothing(Solutions(FeaturePosInTable).SolnCoeffs)) Then
                WriteModelToScreen()
                For i = 2 To Solutions(FeaturePosInTable).VariableNames.GetUpperBound(0)
                    lstModelParameters.Items.Add(Solutions(FeaturePosInTable).VariableNames(i))
                Next
            End If

        End If

    End Sub
    ''' <summary>
    ''' Fills the variable list for one feature and returns whether that feature has enough
    ''' dependent data to model. Every non-string column gets a row, including the dependent column
    ''' itself. Its R2 comes from a simple linear fit of the dependent column on that column, over
    ''' rows where both are non-null. Rows left without an R2 cannot be added to the model by
    ''' btnAddToModel.
    ''' </summary>
    Public Function PopulateRegressForm(ByVal aFeature As String) As Boolean
        Dim GridHeader As String = ""
        Dim aRow As ListViewItem
        Dim j As Integer
        Dim i As Integer
        Dim ValidVariable As Boolean

        lvwVariables.Items.Clear()
        Dim NumValues As Integer
        Dim ABuffer() As Double = Nothing
        Dim YBuffer() As Double = Nothing
        Dim RegResults() As Double
        Dim NumDataRows As Integer

        ValidVariable = False
        For i = 0 To OutDataTable.Columns.Count - 1
            If OutDataTable.Columns(i).DataType.Equals(Type.GetType("System.String")) = False Then
                aRow = New ListViewItem(OutDataTable.Columns(i).ColumnName)
                lvwVariables.Items.Add(aRow)

            End If
        Next
        NumValues = 0
        NumDataRows = 0
        ' With no dependent variable chosen, the list holds names only and the feature is reported
        ' as not valid.
        If Not cmbDependentVariable.SelectedIndex = -1 Then
            ' Selects this feature's rows. Apostrophes are doubled for the DataTable filter
            ' syntax.
            GridHeader = PredictantFeatureField & " = '" & Replace(aFeature, "'", "''") & "'"
            FoundRows = OutDataTable.Select(GridHeader)
            For i = 0 To lvwVariables.Items.Count - 1
                NumValues = 0
                ' The dependent-data check runs once, on the first list row. Counting stops at
                ' three because only "at least two" matters: five non-null values count 1, 2, 3
                ' and break. A single value leaves the count at 1, the outer loop exits, no R2 is
                ' filled and False is returned.
                If i = 0 Then
                    For j = 0 To FoundRows.GetUpperBound(0)
                        If Not IsDBNull(FoundRows(j).Item(cmbDependentVariable.SelectedItem)) Then
                            NumDataRows += 1
                            If NumDataRows > 2 Then Exit For
                        End If
                    Next j
                    If NumDataRows >= 2 Then
                        ValidVariable = True
                    Else : Exit For
                    End If
                   
                End If

                ' Pairs are stored from index 1, with index 0 unused. The buffers keep their size
                ' between variables, but each ReDim Preserve to NumValues resizes them, so after
                ' the loop their upper bound is this variable's pair count.
                For j = 0 To FoundRows.GetUpperBound(0)
                    If (Not IsDBNull(FoundRows(j).Item(lvwVariables.Items(i).Text))) AndAlso (Not IsDBNull(FoundRows(j).Item(cmbDependentVariable.Text))) Then
                        NumValues += 1
                        ReDim Preserve ABuffer(NumValues)
                        ReDim Preserve YBuffer(NumValues)
                        ABuffer(NumValues) = CDbl(FoundRows(j).Item(lvwVariables.Items(i).Text))
                        YBuffer(NumValues) = CDbl(FoundRows(j).Item(cmbDependentVariable.Text))
                    End If
                Next j
                '-------------------------------------------
                If (NumValues > 1) Then
                    ' Reached only with two or more pairs. Element 8 of the regression results is
                    ' shown as R2, rounded to four places.
                    LeastSquaresSimpleLinear(NumValues, ABuffer, YBuffer, RegResults, missingvalue_from, missingvalue_to) 'Ybuffer newly passed as an argument
                    lvwVariables.Items(i).SubItems.Add(CStr(Math.Round(RegResults(8), 4)))
                    ' Non-finite R2 text is blanked, which also makes btnAddToModel skip this
                    ' variable.
                    If ((lvwVariables.Items(i).SubItems(1).Text = "Infinity") Or (lvwVariables.Items(i).SubItems(1).Text = "NaN")) Then
                        lvwVariables.Items(i).SubItems(1).Text = ""
                    End If
                End If

            Next i
        End If

        ' True only when the dependent column had two or more non-null values for this feature.
        Return ValidVariable
    End Function

    ''' <summary>
    ''' Moves to the next feature after FeaturePosInTable that PopulateRegressForm accepts. Each
    ''' rejected feature still redraws the list, so when none is accepted the current feature is
    ''' loaded again to restore its own rows. At the last feature the loop does not run and
    ''' LoadResult keeps its default False, which gives the same reload.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        Dim strFeature As String
        Dim strFilter As String
        Dim FeatureLoaded As Boolean
        Dim jrow As Integer
        Dim i As Integer
        Dim LoadResult As Boolean

        rtxModelOutput.Clear()
        lstModelParameters.Items.Clear()

        FeatureLoaded = False
        strFeature = lblVectorFeature.Text
        strFilter = VectorField & " = '" & strFeature & "'"

        ' Same list test as in Load, so the search runs over the mapset rows or FeatureNames to
        ' match how Solutions was sized.
        If (Not IsNothing(PredictorsMapset.FeatureVertices)) Then
            For jrow = FeaturePosInTable + 1 To PredictorsMapset.MapDataTable.Rows.Count - 1
                strFeature = CStr(PredictorsMapset.MapDataTable.Rows(jrow)(VectorField))
                LoadResult = PopulateRegressForm(strFeature)
                If LoadResult = True Then
                    lblVectorFeature.Text = strFeature
                    FeaturePosInTable = jrow
                    Exit For
                End If
            Next jrow
        Else
            For jrow = FeaturePosInTable + 1 To FeatureNames.GetUpperBound(0)
                strFeature = FeatureNames(jrow)
                LoadResult = PopulateRegressForm(strFeature)
                If LoadResult = True Then
                    lblVectorFeature.Text = strFeature
                    FeaturePosInTable = jrow
                    Exit For
                End If
            Next jrow

        End If
        ' Restores the list of the feature that is still current after a failed search. Without
        ' it, the grid would show the last rejected feature.
        If LoadResult = False Then PopulateRegressForm(lblVectorFeature.Text)

        ' The model is shown only when the now-current feature has a fitted or loaded model.
        ' Otherwise the output box and parameter list stay cleared.
        If Not (IsNothing(Solutions(FeaturePosInTable).SolnCoeffs)) Then
            WriteModelToScreen()
            For i = 2 To Solutions(FeaturePosInTable).VariableNames.GetUpperBound(0)
                lstModelParameters.Items.Add(Solutions(FeaturePosInTable).VariableNames(i))
            Next
        End If

        lblStatus.Text = ""

    End Sub

    ''' <summary>
    ''' Mirror of btnNext, searching backward toward index 0. At the first feature the loop does not
    ''' run and the current feature is reloaded.
    ''' </summary>
    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
        Dim strFeature As String
        Dim strFilter As String
        Dim FeatureLoaded As Boolean
        Dim jrow As Integer
        Dim LoadResult As Boolean
        Dim i As Integer

        rtxModelOutput.Clear()
        lstModelParameters.Items.Clear()

        FeatureLoaded = False
        strFeature = lblVectorFeature.Text
        strFilter = VectorField & " = '" & strFeature & "'"
        If (Not IsNothing(PredictorsMapset.FeatureVertices)) Then
            ' Steps down from the position before the current one. The first accepted feature
            ' found this way becomes current.
            For jrow = FeaturePosInTable - 1 To 0 Step -1
                strFeature = CStr(PredictorsMapset.MapDataTable.Rows(jrow)(VectorField))
                LoadResult = PopulateRegressForm(strFeature)
                If LoadResult = True Then
                    lblVectorFeature.Text = strFeature
                    FeaturePosInTable = jrow
                    Exit For
                End If
            Next jrow
        Else
            For jrow = FeaturePosInTable - 1 To 0 Step -1
                strFeature = FeatureNames(jrow)
                LoadResult = PopulateRegressForm(strFeature)
                If LoadResult = True Then
                    lblVectorFeature.Text = strFeature
                    FeaturePosInTable = jrow
                    Exit For
                End If
            Next jrow

        End If
        ' As in btnNext, reloads the current feature's list when the backward search found
        ' nothing.
        If LoadResult = False Then PopulateRegressForm(lblVectorFeature.Text)

        If Not (IsNothing(Solutions(FeaturePosInTable).SolnCoeffs)) Then
            WriteModelToScreen()
            For i = 2 To Solutions(FeaturePosInTable).VariableNames.GetUpperBound(0)
                lstModelParameters.Items.Add(Solutions(FeaturePosInTable).VariableNames(i))
            Next
        End If


        lblStatus.Text = ""

    End Sub
    ''' <summary>
    ''' Adds each selected variable that has an R2 to the parameter list. The list's order becomes
    ''' the predictor order, the VariableNames order and the coefficient order of the fitted model.
    ''' </summary>
    Private Sub btnAddToModel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddToModel.Click
        Dim i As Integer
        If lvwVariables.SelectedItems.Count > 0 Then
            For i = 0 To lvwVariables.SelectedItems.Count - 1
                ' A variable without an R2 sub-item, or with a blanked one, is skipped. The name
                ' is taken from the first sub-item.
                If lvwVariables.SelectedItems(i).SubItems.Count > 1 AndAlso Not lvwVariables.SelectedItems(i).SubItems(1).Text = "" Then

                    lstModelParameters.Items.Add(lvwVariables.SelectedItems(i).SubItems(0).Text)
                End If
            Next i
        End If

    End Sub
    ''' <summary>
    ''' Removes the selected parameters from the model list.
    ''' </summary>
    Private Sub btnRemoveFromModel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveFromModel.Click
        Dim i As Integer
        If lstModelParameters.SelectedItems.Count > 0 Then
            ' Goes from the end backward, because each removal shrinks SelectedItems and a forward
            ' index would skip items or run past the end.
            For i = lstModelParameters.SelectedItems.Count - 1 To 0 Step -1
                lstModelParameters.Items.Remove(lstModelParameters.SelectedItems(i))
            Next i
        End If

    End Sub

    ''' <summary>
    ''' Fits the multiple regression for the current feature on the listed predictors and stores it
    ''' in Solutions(FeaturePosInTable). Rows with any null predictor or a null dependent value are
    ''' dropped, the rest are packed into 1-based arrays, and the result is shown by
    ''' WriteModelToScreen. The cross-validation handlers and runforecast click this button to
    ''' restore the fit on all rows.
    ''' </summary>
    Private Sub btnTryModel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTryModel.Click
        Dim strFeature As String
        Dim strFilter As String
        Dim ValidColumn() As Boolean
        Dim NumberOfVars As Integer
        Dim ValidCount As Integer
        Dim ConstColumnArray() As Double
        Dim i As Integer
        Dim ACCoeffsArray(,) As Double
        Dim j As Integer

        strFeature = lblVectorFeature.Text
        strFilter = PredictantFeatureField & " = '" & Replace(strFeature, "'", "''") & "'"
        ' Fresh rows for the feature named on the label, filtered the same way as
        ' PopulateRegressForm.
        FoundRows = OutDataTable.Select(strFilter)
        NumberOfVars = lstModelParameters.Items.Count
        Dim TotalRows As Integer
        '----------------------------------------------
        TotalRows = FoundRows.GetUpperBound(0) + 1
        ' Arrays are 1-based: data row j - 1 of FoundRows sits at position j, so TotalRows rows
        ' occupy positions 1 to TotalRows.
        ReDim MultiRegrVarsArray(NumberOfVars, TotalRows)
        ReDim ValidColumn(TotalRows)
        ' ValidColumn marks data rows, not columns. A row stays True only if every listed
        ' predictor and the dependent value are non-null; for three rows where row 2 has a null
        ' predictor, it gives True, False, True.
        For i = 1 To TotalRows : ValidColumn(i) = True : Next i

        For j = 1 To TotalRows
            For i = 1 To NumberOfVars
                If IsDBNull(FoundRows(j - 1).Item(lstModelParameters.Items(i - 1))) Then
                    ValidColumn(j) = False
                    Exit For
                End If
            Next i
            If IsDBNull(FoundRows(j - 1).Item(cmbDependentVariable.Text)) Then
                ValidColumn(j) = False
            End If
        Next j

        'Now dimension new arrays large enough
        ReDim ConstColumnArray(TotalRows)
        ' Dependent values of valid rows are packed without gaps. In the example above,
        ' ConstColumnArray(1) comes from row 1 and ConstColumnArray(2) from row 3.
        ValidCount = 0
        For i = 1 To TotalRows
            If ValidColumn(i) = True Then
                ValidCount += 1
                ConstColumnArray(ValidCount) = CDbl(FoundRows(i - 1)(cmbDependentVariable.Text))
            End If
        Next i

        ' Each predictor is packed with the same row selection, so observation n of
        ' MultiRegrVarsArray and ConstColumnArray(n) always come from the same data row.
        ' ValidCount ends equal to the number of valid rows.
        For i = 1 To NumberOfVars
            ValidCount = 0
            For j = 1 To TotalRows
                If ValidColumn(j) = True Then
                    ValidCount += 1
                    MultiRegrVarsArray(i, ValidCount) = CDbl(FoundRows(j - 1)(lstModelParameters.Items(i - 1)))
                End If
            Next j
        Next i

        '---------------------------------------------------------------------
        '______ NOW TRIM EXCESS ELEMENTS FROM ARRAYS ___________________
        '---------------------------------------------------------------------

        ReDim Preserve ConstColumnArray(ValidCount)
        ' Both arrays are cut to the valid-row count, so the regression sees no trailing unused
        ' observations. With no listed predictors the loop above does not run, and ValidCount
        ' keeps the count from the dependent-value loop.
        ReDim Preserve MultiRegrVarsArray(NumberOfVars, ValidCount)

        'AFTER CREATING ARRAY OF VARIABLE VALUES AND ARRAY OF FACTOR CONSTANTS.....
        ACCoeffsArray = gisfunctions.Statistics.MultipleRegression(MultiRegrVarsArray, ConstColumnArray, Solutions(FeaturePosInTable).AnovaOutput)

        'RE-COPY DATA TO CURRENT SOLUTION
        ReDim Solutions(FeaturePosInTable).VariableNames(NumberOfVars + 1)
        ' Coefficients come back in row 1 of ACCoeffsArray: column 1 is the constant, and column i
        ' is the predictor at zero-based list position i - 2. SolnCoeffs is sized again just below
        ' to the width MultipleRegression returned, and that size is the one filled.
        ReDim Solutions(FeaturePosInTable).SolnCoeffs(4, NumberOfVars + 1)
        ' DependentVar and CropName identify the model in the output text and in the calls that
        ' save it.
        Solutions(FeaturePosInTable).DependentVar = cmbDependentVariable.Text
        Solutions(FeaturePosInTable).CropName = PredictantVariable
        ReDim Solutions(FeaturePosInTable).SolnCoeffs(4, ACCoeffsArray.GetUpperBound(1))
        ' FeatureName is taken from the feature list at the current position, using the same
        ' source test as everywhere else.
        If Not IsNothing(PredictorsMapset.FeatureVertices) Then
            Solutions(FeaturePosInTable).FeatureName = CStr(PredictorsMapset.MapDataTable.Rows(FeaturePosInTable)(VectorField))
        Else
            Solutions(FeaturePosInTable).FeatureName = FeatureNames(FeaturePosInTable)
        End If


        ' Only row 1 of SolnCoeffs is written. With predictors A and B and three returned columns,
        ' VariableNames becomes (unused, Const, A, B), and SolnCoeffs(1, 1 to 3) holds the
        ' constant and the coefficients of A and B.
        For i = 1 To ACCoeffsArray.GetUpperBound(1)
            Solutions(FeaturePosInTable).SolnCoeffs(1, i) = ACCoeffsArray(1, i)
            If i = 1 Then
                Solutions(FeaturePosInTable).VariableNames(i) = "Const"
            Else
                Solutions(FeaturePosInTable).VariableNames(i) = CStr(lstModelParameters.Items(i - 2))
            End If
        Next i

        ' Group label stored on every solution fitted in this form, including the partial fits
        ' inside the cross-validation loops.
        Solutions(FeaturePosInTable).GroupName = "Single_regr_derived"
        ' Replaces the output box with the new model.
        WriteModelToScreen()

    End Sub
    ''' <summary>
    ''' Builds the text for Solutions(FeaturePosInTable) from its VariableNames, coefficients and
    ''' AnovaOutput, and replaces the output box with it. It reads VariableNames and SolnCoeffs
    ''' directly, so callers either check SolnCoeffs first or have just fitted.
    ''' </summary>
    Public Sub WriteModelToScreen()
        Dim i As Integer
        Dim NumParameters As Integer
        Dim ModelString As String

        ' VariableNames has the unused slot 0 and Const at 1, so upper bound minus 1 is the
        ' predictor count: (unused, Const, A, B) gives 2.
        NumParameters = Solutions(FeaturePosInTable).VariableNames.GetUpperBound(0) - 1
        rtxModelOutput.Font = Title1Font
        ModelString = "Model output for " & Solutions(FeaturePosInTable).FeatureName & " - " & PredictantVariable & vbNewLine

        rtxModelOutput.Font = NormalFont
        ' One predictor gives a single line. Otherwise predictors are joined with "; ", for
        ' example "on A; B; C". With no predictors the Else branch runs, the loop is empty and the
        ' last name printed is Const.
        If Solutions(FeaturePosInTable).VariableNames.GetUpperBound(0) = 2 Then
            ModelString = ModelString & "Multiple Regression of " & Solutions(FeaturePosInTable).DependentVar & " on " & Solutions(FeaturePosInTable).VariableNames(2) & vbNewLine
        Else
            ModelString = ModelString & "Multiple Regression of " & Solutions(FeaturePosInTable).DependentVar & vbNewLine & " on "
            For i = 2 To NumParameters
                ModelString = ModelString & Solutions(FeaturePosInTable).VariableNames(i) & "; "
            Next i
            ModelString = ModelString & Solutions(FeaturePosInTable).VariableNames(NumParameters + 1) & vbNewLine
        End If
        ModelString = ModelString & " F-value:  " & CStr(Math.Round(Solutions(FeaturePosInTable).AnovaOutput.F_Value, 4)) & vbNewLine
        ModelString = ModelString & " Prob>F :  " & CStr(Math.Round(Solutions(FeaturePosInTable).AnovaOutput.Prob_GT_F, 4)) & vbNewLine
        ModelString = ModelString & " R-sqd  :  " & CStr(Math.Round(Solutions(FeaturePosInTable).AnovaOutput.R2, 4)) & vbNewLine
        ModelString = ModelString & vbNewLine

        ' Model line, for example "Model: Yield = 1.2 + A * 0.5 + B * -0.3", with each coefficient
        ' rounded to four places.
        ModelString = ModelString & "Model: " & Solutions(FeaturePosInTable).DependentVar & " = " & CStr(Math.Round(Solutions(FeaturePosInTable).SolnCoeffs(1, 1), 4))
        For i = 2 To NumParameters + 1
            ModelString = ModelString & " + " & Solutions(FeaturePosInTable).VariableNames(i) & " * " & CStr(Math.Round(Solutions(FeaturePosInTable).SolnCoeffs(1, i), 4)) & " "
        Next i
        ModelString = ModelString & vbNewLine

        ' Text is assigned in one step, so the box holds only the latest model. Callers that add
        ' lines must append after this call.
        rtxModelOutput.Clear()
        rtxModelOutput.Text = ModelString

    End Sub

    ''' <summary>
    ''' Writes every solution, not only the current one. Solutions with coefficients are created or
    ''' updated by FeatureID in the first table of _dataSet, and those without coefficients are
    ''' deleted from the models table. StationsCount counts created and updated solutions only.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim i As Integer
        'Write the model to the database
        Dim StationsCount As Integer

        StationsCount = 0
        Dim result() As System.Data.DataRow
        ' Entries never fitted or loaded, and those reset by btnDeleteModel, reach the delete
        ' branch.
        For i = 0 To Solutions.GetUpperBound(0)
            If Not (IsNothing(Solutions(i).SolnCoeffs)) Then
                ' Looks for an existing record by feature name, with apostrophes doubled for the
                ' filter.
                result = _dataSet.Tables(0).Select("FeatureID = '" & Replace(Solutions(i).FeatureName, "'", "''") & "'")
                If IsNothing(result) Then
                    CreateModelsTableRecord(Solutions(i))
                    StationsCount += 1
                Else  'not nothing
                    ' An empty match means no stored record, so a new one is created. Any match is
                    ' updated instead.
                    If result.Length = 0 Then
                        CreateModelsTableRecord(Solutions(i))
                        StationsCount += 1
                    Else
                        UpdateModelsTableRecord(Solutions(i), UseCropName)
                        StationsCount += 1
                    End If
                End If
            Else
                'Delete the model
                DeleteModelsTableRecord(Solutions(i).FeatureName, UseCropName, Solutions(i).CropName)

            End If
        Next i
        ' The reported count excludes the deleted models.
        lblStatus.Text = "All active models for " & StationsCount & " admin units have been saved to the database"

    End Sub

    ''' <summary>
    ''' Also clears the model fields of the current solution. FeatureName and CropName are kept,
    ''' because btnSave passes them to DeleteModelsTableRecord.
    ''' </summary>
    Private Sub btnDeleteModel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteModel.Click
        'Just reset information for current record, Then save will automatically delete 
        Solutions(FeaturePosInTable).AnovaOutput = Nothing
        Solutions(FeaturePosInTable).Current_Yield_Estimate = 0.0#
        Solutions(FeaturePosInTable).DependentVar = Nothing
        Solutions(FeaturePosInTable).NumVars = 0
        Solutions(FeaturePosInTable).SolnCoeffs = Nothing
        Solutions(FeaturePosInTable).VariableNames = Nothing
        rtxModelOutput.Clear()
        lstModelParameters.Items.Clear()


    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' Refits exactly as btnTryModel does, then plots observed against fitted values for the rows
    ''' used in the fit. The chart is saved as a PNG in WRSITempDir and opened with the
    ''' PictureViewer program in the application folder.
    ''' </summary>
    Private Sub btnGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGraph.Click
        Dim strFeature As String
        Dim strFilter As String
        Dim ValidColumn() As Boolean
        Dim NumberOfVars As Integer
        Dim ValidCount As Integer
        Dim ConstColumnArray() As Double
        Dim i As Integer
        Dim ACCoeffsArray(,) As Double
        Dim j As Integer
        Dim ResultsFromEqn As Double
        Dim GraphForm As frmGraphDisplay
        Dim NumberOfLines As Integer
        Dim LineData(,) As Double
        Dim LineLabels() As String
        Dim yColumns() As Integer
        Dim LineColors() As System.Drawing.Color
        Dim GraphResultsFromModel() As Double
        Dim NumValidRows As Integer

        '------------------------------------------------------------------------
        strFeature = lblVectorFeature.Text
        strFilter = PredictantFeatureField & " = '" & Replace(strFeature, "'", "''") & "'"
        FoundRows = OutDataTable.Select(strFilter)
        NumberOfVars = lstModelParameters.Items.Count
        Dim TotalRows As Integer
        '----------------------------------------------
        TotalRows = FoundRows.GetUpperBound(0) + 1
        ReDim MultiRegrVarsArray(NumberOfVars, TotalRows)
        ReDim ValidColumn(TotalRows)
        For i = 1 To TotalRows : ValidColumn(i) = True : Next i

        For j = 1 To TotalRows
            For i = 1 To NumberOfVars
                If IsDBNull(FoundRows(j - 1).Item(lstModelParameters.Items(i - 1))) Then
                    ValidColumn(j) = False
                    Exit For
                End If
            Next i
            If IsDBNull(FoundRows(j - 1).Item(cmbDependentVariable.Text)) Then
                ValidColumn(j) = False
            End If
        Next j

        'Now dimension new arrays large enough
        ReDim ConstColumnArray(TotalRows)
        ValidCount = 0
        For i = 1 To TotalRows
            If ValidColumn(i) = True Then
                ValidCount += 1
                ConstColumnArray(ValidCount) = CDbl(FoundRows(i - 1)(cmbDependentVariable.Text))
            End If
        Next i

        For i = 1 To NumberOfVars
            ValidCount = 0
            For j = 1 To TotalRows
                If ValidColumn(j) = True Then
                    ValidCount += 1
                    MultiRegrVarsArray(i, ValidCount) = CDbl(FoundRows(j - 1)(lstModelParameters.Items(i - 1)))
                End If
            Next j
        Next i

        '---------------------------------------------------------------------
        '______ NOW TRIM EXCESS ELEMENTS FROM ARRAYS ___________________
        '---------------------------------------------------------------------
        NumValidRows = ValidCount
        ReDim Preserve ConstColumnArray(ValidCount)
        ReDim Preserve MultiRegrVarsArray(NumberOfVars, ValidCount)

        ACCoeffsArray = gisfunctions.Statistics.MultipleRegression(MultiRegrVarsArray, ConstColumnArray, Solutions(FeaturePosInTable).AnovaOutput)

        'RE-COPY DATA TO CURRENT SOLUTION
        ReDim Solutions(FeaturePosInTable).VariableNames(NumberOfVars + 1)
        ReDim Solutions(FeaturePosInTable).SolnCoeffs(4, NumberOfVars + 1)
        Solutions(FeaturePosInTable).DependentVar = cmbDependentVariable.Text
        Solutions(FeaturePosInTable).CropName = PredictantVariable
        ReDim Solutions(FeaturePosInTable).SolnCoeffs(4, ACCoeffsArray.GetUpperBound(1))
        If Not IsNothing(PredictorsMapset.FeatureVertices) Then
            Solutions(FeaturePosInTable).FeatureName = CStr(PredictorsMapset.MapDataTable.Rows(FeaturePosInTable)(VectorField))
        Else
            Solutions(FeaturePosInTable).FeatureName = FeatureNames(FeaturePosInTable)
        End If
        For i = 1 To ACCoeffsArray.GetUpperBound(1)
            Solutions(FeaturePosInTable).SolnCoeffs(1, i) = ACCoeffsArray(1, i)
            If i = 1 Then
                Solutions(FeaturePosInTable).VariableNames(i) = "Const"
            Else
                Solutions(FeaturePosInTable).VariableNames(i) = CStr(lstModelParameters.Items(i - 2))
            End If
        Next i

        Solutions(FeaturePosInTable).GroupName = "Single_regr_derived"
        WriteModelToScreen()

        '______________________________________________________________
        '______Now Graph the model ____________________________________
        '______________________________________________________________

        GraphForm = New frmGraphDisplay

        ' The title and y label say yield whatever dependent column is chosen.
        GraphForm.title = "Comparison between observed and estimated yield: " & lblVectorFeature.Text
        GraphForm.label_x = "Time"
        GraphForm.label_y = "Yield"
        GraphForm.SquareAxes = False
        ' The same -9999 missing-value marker used in the statistics calls.
        GraphForm.MissingValue = -9999

        LineData = Nothing
        GraphResultsFromModel = Nothing
        ' LineData rows are the two series (1 observed, 2 fitted), and its columns are the valid
        ' rows in data order, from 1.
        ReDim LineData(2, NumValidRows)
        ReDim GraphResultsFromModel(NumValidRows)
        For i = 1 To NumValidRows
            LineData(1, i) = ConstColumnArray(i)
            ' Fitted value = constant + sum of predictor value times coefficient. Predictor j - 1
            ' of MultiRegrVarsArray pairs with coefficient column j because column 1 is the
            ' constant; constant 2 plus A = 3 with coefficient 0.5 gives 3.5.
            ResultsFromEqn = ACCoeffsArray(1, 1)
            For j = 2 To ACCoeffsArray.GetUpperBound(1)
                ResultsFromEqn += MultiRegrVarsArray(j - 1, i) * ACCoeffsArray(1, j)
            Next j
            GraphResultsFromModel(i) = ResultsFromEqn
            LineData(2, i) = ResultsFromEqn
        Next i


        NumberOfLines = 2
        ' Labels, column picks and colours are read from index 1, matching the 1-based LineData
        ' rows.
        ReDim LineLabels(NumberOfLines)
        LineLabels(1) = "Actual"
        LineLabels(2) = "Estimated"
        ReDim yColumns(NumberOfLines)
        yColumns(1) = 1 : yColumns(2) = 2
        ReDim LineColors(NumberOfLines)
        LineColors(1) = System.Drawing.Color.Blue
        LineColors(2) = System.Drawing.Color.Green
        ' Draws both series from the row-per-series array built above.
        GraphForm.MakeLineGraphsFromArray(LineData, 2, True, LineLabels, -1, yColumns, LineColors)

        ' Fixed file name, so each graph overwrites the previous one. The path is wrapped in
        ' double quotes on the command line.
        Dim testFileName As String = WRSITempDir & "\testyieldmodelgraph.png"
        GraphForm.SaveCurrentLineGraph(testFileName)
        Dim pffrm As String = AppDomain.CurrentDomain.BaseDirectory & "\PictureViewer " & Chr(34) & testFileName & Chr(34)
        ' Shell starts the viewer and returns without waiting for it to close.
        Shell(pffrm, AppWinStyle.NormalFocus)

    End Sub

    ''' <summary>
    ''' Leave-one-out cross-validation. Each valid row is held out in turn, the model is refitted on
    ''' the other rows, and the held-out row is predicted. The observed and predicted pairs give a
    ''' cross-validated R2, taken as element 8 of a simple linear fit between them, and a line
    ''' graph.
    ''' </summary>
    Private Sub btnCrossValidate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCrossValidate.Click
        Dim strFeature As String
        Dim strFilter As String
        Dim ValidColumn() As Boolean
        Dim NumberOfVars As Integer
        Dim ValidCount As Integer
        Dim ConstColumnArray() As Double
        Dim i As Integer
        Dim ACCoeffsArray(,) As Double
        Dim j As Integer
        Dim k As Integer
        Dim q As Integer
        Dim ResultsFromEqn As Double
        Dim NumberOfLines As Integer
        Dim XvalLineData(,) As Double
        Dim LineLabels() As String
        Dim yColumns() As Integer
        Dim LineColors() As System.Drawing.Color
        Dim NumValidRows As Integer
        Dim TrimmedUpperBound As Integer
        Dim ObservedValue As Double
        Dim ValuesForEstimating() As Double
        Dim ResultsArray() As Double

        '------------------------------------------------------------------------
        strFeature = lblVectorFeature.Text
        strFilter = PredictantFeatureField & " = '" & Replace(strFeature, "'", "''") & "'"
        ' Same row selection and null filtering as btnTryModel, which must match for the held-out
        ' cases to line up with the full fit.
        FoundRows = OutDataTable.Select(strFilter)
        NumberOfVars = lstModelParameters.Items.Count
        Dim TotalRows As Integer
        '----------------------------------------------
        TotalRows = FoundRows.GetUpperBound(0) + 1
        ReDim MultiRegrVarsArray(NumberOfVars, TotalRows)
        ReDim ValidColumn(TotalRows)
        For i = 1 To TotalRows : ValidColumn(i) = True : Next i

        For j = 1 To TotalRows
            For i = 1 To NumberOfVars
                If IsDBNull(FoundRows(j - 1).Item(lstModelParameters.Items(i - 1))) Then
                    ValidColumn(j) = False
                    Exit For
                End If
            Next i
            If IsDBNull(FoundRows(j - 1).Item(cmbDependentVariable.Text)) Then
                ValidColumn(j) = False
            End If
        Next j

        'Now dimension new arrays large enough
        ReDim ConstColumnArray(TotalRows)
        ValidCount = 0
        For i = 1 To TotalRows
            If ValidColumn(i) = True Then
                ValidCount += 1
                ConstColumnArray(ValidCount) = CDbl(FoundRows(i - 1)(cmbDependentVariable.Text))
            End If
        Next i

        For i = 1 To NumberOfVars
            ValidCount = 0
            For j = 1 To TotalRows
                If ValidColumn(j) = True Then
                    ValidCount += 1
                    MultiRegrVarsArray(i, ValidCount) = CDbl(FoundRows(j - 1)(lstModelParameters.Items(i - 1)))
                End If
            Next j
        Next i
        ' Number of cases to hold out, one pass each.
        NumValidRows = ValidCount

        '______________________________________________________________
        '      CROSS VALIDATION starts here...
        '______________________________________________________________
        ReDim XvalLineData(NumValidRows, 2)
        ' XvalLineData is indexed (case, 1 observed or 2 predicted) from 1, in the order of the
        ' valid rows.
        For k = 1 To NumValidRows
            ' Buffers hold TotalRows - 1 observations, enough for every row but one. They are
            ' trimmed to ValidCount after filling.
            ReDim MultiRegrVarsArray(NumberOfVars, TotalRows - 1)
            ReDim ValuesForEstimating(NumberOfVars)
            ReDim ConstColumnArray(TotalRows - 1)
            ' ValidPos counts only valid rows, so k selects the k-th valid row. With valid rows at
            ' data positions 1, 3 and 4, k = 2 holds out position 3 and trains on positions 1 and
            ' 4.
            Dim ValidPos As Integer = 0
            ValidCount = 0
            For i = 1 To TotalRows
                If ValidColumn(i) = True Then
                    ValidPos += 1
                    If Not ValidPos = k Then
                        ValidCount += 1
                        ConstColumnArray(ValidCount) = CDbl(FoundRows(i - 1)(cmbDependentVariable.Text))
                    Else
                        ObservedValue = CDbl(FoundRows(i - 1)(cmbDependentVariable.Text))
                    End If
                End If
            Next i

            For i = 1 To NumberOfVars
                ValidCount = 0
                ValidPos = 0
                For j = 1 To TotalRows
                    If ValidColumn(j) = True Then
                        ValidPos += 1
                        If Not ValidPos = k Then
                            ValidCount += 1
                            MultiRegrVarsArray(i, ValidCount) = CDbl(FoundRows(j - 1)(lstModelParameters.Items(i - 1)))
                        Else
                            ' Predictor values of the held-out row, indexed like the parameter
                            ' list, for the prediction below.
                            ValuesForEstimating(i) = CDbl(FoundRows(j - 1)(lstModelParameters.Items(i - 1)))
                        End If
                    End If
                Next j
            Next i

            '______ NOW TRIM EXCESS ELEMENTS FROM ARRAYS ___________________
            TrimmedUpperBound = ValidCount
            ReDim Preserve ConstColumnArray(TrimmedUpperBound)
            ReDim Preserve MultiRegrVarsArray(NumberOfVars, TrimmedUpperBound)

            '      AFTER CREATING ARRAY OF VARIABLE VALUES AND ARRAY OF FACTOR CONSTANTS.....
            ACCoeffsArray = gisfunctions.Statistics.MultipleRegression(MultiRegrVarsArray, ConstColumnArray, Solutions(FeaturePosInTable).AnovaOutput)

            '       RE-COPY DATA TO CURRENT SOLUTION
            ReDim Solutions(FeaturePosInTable).VariableNames(NumberOfVars + 1)
            ' Each pass overwrites Solutions(FeaturePosInTable), including AnovaOutput, with the
            ' fit that left out case k. After the loop the stored solution is the fit without the
            ' last case, until Try Model is clicked below.
            ReDim Solutions(FeaturePosInTable).SolnCoeffs(4, NumberOfVars + 1)
            Solutions(FeaturePosInTable).DependentVar = cmbDependentVariable.Text
            Solutions(FeaturePosInTable).CropName = PredictantVariable
            ReDim Solutions(FeaturePosInTable).SolnCoeffs(4, ACCoeffsArray.GetUpperBound(1))
            If Not IsNothing(PredictorsMapset.FeatureVertices) Then
                Solutions(FeaturePosInTable).FeatureName = CStr(PredictorsMapset.MapDataTable.Rows(FeaturePosInTable)(VectorField))
            Else
                Solutions(FeaturePosInTable).FeatureName = FeatureNames(FeaturePosInTable)
            End If
            For i = 1 To ACCoeffsArray.GetUpperBound(1)
                Solutions(FeaturePosInTable).SolnCoeffs(1, i) = ACCoeffsArray(1, i)
                If i = 1 Then
                    Solutions(FeaturePosInTable).VariableNames(i) = "Const"
                Else
                    Solutions(FeaturePosInTable).VariableNames(i) = CStr(lstModelParameters.Items(i - 2))
                End If
            Next i

            Solutions(FeaturePosInTable).GroupName = "Single_regr_derived"

            ' The held-out case is predicted with coefficients fitted without it.
            ' ValuesForEstimating(q - 1) pairs with coefficient column q, as in btnGraph.
            XvalLineData(k, 1) = ObservedValue
            'DO THE SUMMATION HERE
            ResultsFromEqn = ACCoeffsArray(1, 1)
            For q = 2 To ACCoeffsArray.GetUpperBound(1)
                ResultsFromEqn += ValuesForEstimating(q - 1) * ACCoeffsArray(1, q)
            Next q
            XvalLineData(k, 2) = ResultsFromEqn
        Next k


        ResultsArray = Nothing
        ' R2 between observed (column 1) and predicted (column 2), with -9999 as the missing
        ' marker for both.
        gisfunctions.Statistics.LeastSquaresSimpleLinear(XvalLineData, 1, 2, ResultsArray, -9999, -9999)
        ' Must come before the append: Try Model refits on all rows and rewrites the output box
        ' through WriteModelToScreen, which would erase a line written earlier.
        btnTryModel.PerformClick()
        rtxModelOutput.Text &= vbNewLine & "Cross-validated R-squared: " & Math.Round(ResultsArray(8), 2)


        'Finally, create line graph data
        '===================================================================
        Dim XVALGraphForm As New frmGraphDisplay

        ' Here the graph labels use the generic predictant wording.
        XVALGraphForm.title = "Comparison between observed and x-validated Predictant: " & lblVectorFeature.Text
        XVALGraphForm.label_x = "Time"
        XVALGraphForm.label_y = "Predictant"
        XVALGraphForm.SquareAxes = False
        XVALGraphForm.MissingValue = -9999

        NumberOfLines = 2
        ReDim LineLabels(NumberOfLines)
        LineLabels(1) = "Actual"
        LineLabels(2) = "Crossvalidated"
        ReDim yColumns(NumberOfLines)
        yColumns(1) = 1 : yColumns(2) = 2
        ReDim LineColors(NumberOfLines)
        LineColors(1) = System.Drawing.Color.Blue
        LineColors(2) = System.Drawing.Color.Green
        ' This array has cases in rows and the two series in columns, the reverse of btnGraph's
        ' layout.
        XVALGraphForm.MakeLineGraphsFromArray(XvalLineData, 2, False, LineLabels, -1, yColumns, LineColors)

        ' Uses a file name separate from btnGraph's, so the two charts do not overwrite each
        ' other.
        Dim XvalTestFileName As String = WRSITempDir & "\testxvalyieldmodelgraph.png"
        XVALGraphForm.SaveCurrentLineGraph(XvalTestFileName)

        Dim pffrm As String = AppDomain.CurrentDomain.BaseDirectory & "\PictureViewer " & Chr(34) & XvalTestFileName & Chr(34)
        Shell(pffrm, AppWinStyle.NormalFocus)


    End Sub
    ''' <summary>
    ''' Runs the same leave-one-out loop as btnCrossValidate, then sorts the observed and predicted
    ''' values into tercile classes. It builds a 3 by 3 contingency table with skill scores and
    ''' shows it as comma-separated text in a viewer set to save as .csv.
    ''' </summary>
    Private Sub btnCrossValidationTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCrossValidationTable.Click
        Dim strFeature As String
        Dim strFilter As String
        Dim ValidColumn() As Boolean
        Dim NumberOfVars As Integer
        Dim ValidCount As Integer
        Dim ConstColumnArray() As Double
        Dim i As Integer
        Dim ACCoeffsArray(,) As Double
        Dim j As Integer
        Dim k As Integer
        Dim q As Integer
        Dim ResultsFromEqn As Double
        Dim XvalLineData(,) As Double
        Dim NumValidRows As Integer
        Dim TrimmedUpperBound As Integer
        Dim ObservedValue As Double
        Dim ValuesForEstimating() As Double
        Dim ResultsArray() As Double

        '------------------------------------------------------------------------
        strFeature = lblVectorFeature.Text
        strFilter = PredictantFeatureField & " = '" & Replace(strFeature, "'", "''") & "'"
        FoundRows = OutDataTable.Select(strFilter)
        NumberOfVars = lstModelParameters.Items.Count
        Dim TotalRows As Integer
        '----------------------------------------------
        TotalRows = FoundRows.GetUpperBound(0) + 1
        ReDim MultiRegrVarsArray(NumberOfVars, TotalRows)
        ReDim ValidColumn(TotalRows)
        For i = 1 To TotalRows : ValidColumn(i) = True : Next i

        For j = 1 To TotalRows
            For i = 1 To NumberOfVars
                If IsDBNull(FoundRows(j - 1).Item(lstModelParameters.Items(i - 1))) Then
                    ValidColumn(j) = False
                    Exit For
                End If
            Next i
            If IsDBNull(FoundRows(j - 1).Item(cmbDependentVariable.Text)) Then
                ValidColumn(j) = False
            End If
        Next j

        'Now dimension new arrays large enough
        ReDim ConstColumnArray(TotalRows)
        ValidCount = 0
        For i = 1 To TotalRows
            If ValidColumn(i) = True Then
                ValidCount += 1
                ConstColumnArray(ValidCount) = CDbl(FoundRows(i - 1)(cmbDependentVariable.Text))
            End If
        Next i

        For i = 1 To NumberOfVars
            ValidCount = 0
            For j = 1 To TotalRows
                If ValidColumn(j) = True Then
                    ValidCount += 1
                    MultiRegrVarsArray(i, ValidCount) = CDbl(FoundRows(j - 1)(lstModelParameters.Items(i - 1)))
                End If
            Next j
        Next i
        NumValidRows = ValidCount

        '______________________________________________________________
        '      CROSS VALIDATION starts here...
        '______________________________________________________________
        ReDim XvalLineData(NumValidRows, 2)
        For k = 1 To NumValidRows
            ReDim MultiRegrVarsArray(NumberOfVars, TotalRows - 1)
            ReDim ValuesForEstimating(NumberOfVars)
            ReDim ConstColumnArray(TotalRows - 1)
            Dim ValidPos As Integer = 0
            ValidCount = 0
            For i = 1 To TotalRows
                If ValidColumn(i) = True Then
                    ValidPos += 1
                    If Not ValidPos = k Then
                        ValidCount += 1
                        ConstColumnArray(ValidCount) = CDbl(FoundRows(i - 1)(cmbDependentVariable.Text))
                    Else
                        ObservedValue = CDbl(FoundRows(i - 1)(cmbDependentVariable.Text))
                    End If
                End If
            Next i

            For i = 1 To NumberOfVars
                ValidCount = 0
                ValidPos = 0
                For j = 1 To TotalRows
                    If ValidColumn(j) = True Then
                        ValidPos += 1
                        If Not ValidPos = k Then
                            ValidCount += 1
                            MultiRegrVarsArray(i, ValidCount) = CDbl(FoundRows(j - 1)(lstModelParameters.Items(i - 1)))
                        Else
                            ValuesForEstimating(i) = CDbl(FoundRows(j - 1)(lstModelParameters.Items(i - 1)))
                        End If
                    End If
                Next j
            Next i

            '______ NOW TRIM EXCESS ELEMENTS FROM ARRAYS ___________________
            TrimmedUpperBound = ValidCount
            ReDim Preserve ConstColumnArray(TrimmedUpperBound)
            ReDim Preserve MultiRegrVarsArray(NumberOfVars, TrimmedUpperBound)

            '      AFTER CREATING ARRAY OF VARIABLE VALUES AND ARRAY OF FACTOR CONSTANTS.....
            ACCoeffsArray = gisfunctions.Statistics.MultipleRegression(MultiRegrVarsArray, ConstColumnArray, Solutions(FeaturePosInTable).AnovaOutput)
            'RE-COPY DATA TO CURRENT SOLUTION
            ReDim Solutions(FeaturePosInTable).VariableNames(NumberOfVars + 1)
            ReDim Solutions(FeaturePosInTable).SolnCoeffs(4, NumberOfVars + 1)
            Solutions(FeaturePosInTable).DependentVar = cmbDependentVariable.Text
            Solutions(FeaturePosInTable).CropName = PredictantVariable
            ReDim Solutions(FeaturePosInTable).SolnCoeffs(4, ACCoeffsArray.GetUpperBound(1))
            If Not IsNothing(PredictorsMapset.FeatureVertices) Then
                Solutions(FeaturePosInTable).FeatureName = CStr(PredictorsMapset.MapDataTable.Rows(FeaturePosInTable)(VectorField))
            Else
                Solutions(FeaturePosInTable).FeatureName = FeatureNames(FeaturePosInTable)
            End If
            For i = 1 To ACCoeffsArray.GetUpperBound(1)
                Solutions(FeaturePosInTable).SolnCoeffs(1, i) = ACCoeffsArray(1, i)
                If i = 1 Then
                    Solutions(FeaturePosInTable).VariableNames(i) = "Const"
                Else
                    Solutions(FeaturePosInTable).VariableNames(i) = CStr(lstModelParameters.Items(i - 2))
                End If
            Next i
            Solutions(FeaturePosInTable).GroupName = "Single_regr_derived"

            XvalLineData(k, 1) = ObservedValue
            'DO THE SUMMATION HERE
            ResultsFromEqn = ACCoeffsArray(1, 1)
            For q = 2 To ACCoeffsArray.GetUpperBound(1)
                ResultsFromEqn += ValuesForEstimating(q - 1) * ACCoeffsArray(1, q)
            Next q
            XvalLineData(k, 2) = ResultsFromEqn
        Next k


        ResultsArray = Nothing
        gisfunctions.Statistics.LeastSquaresSimpleLinear(XvalLineData, 1, 2, ResultsArray, -9999, -9999)
        btnTryModel.PerformClick()
        rtxModelOutput.Text &= vbNewLine & "Cross-validated R-squared: " & Math.Round(ResultsArray(8), 2)

        Dim ModErrArr() As Double
        Dim XvalArr() As Double
        ' Residuals and observed values go into 0-based arrays sized to the case count, because
        ' XvalLineData's upper bound minus 1 is the last index. Residual = predicted minus
        ' observed.
        ReDim ModErrArr((XvalLineData.GetUpperBound(0) - 1))
        ReDim XvalArr((XvalLineData.GetUpperBound(0) - 1))
        Dim DiffIndex(4, 4) As Integer
        Dim QC_bln As Boolean = False
        Dim TestString As String = ""
        '=================CREATE MODEL ERROR STATS=============================
        TestString &= "Actual, XVal, Residual" & vbNewLine
        For i = 1 To XvalLineData.GetUpperBound(0)
            ModErrArr(i - 1) = XvalLineData(i, 2) - XvalLineData(i, 1)
            XvalArr(i - 1) = XvalLineData(i, 1)
            TestString &= Math.Round(XvalLineData(i, 1), 4) & ", " & Math.Round(XvalLineData(i, 2), 4) & ", " & Math.Round(ModErrArr(i - 1), 4) & vbNewLine
        Next i

        Dim ImageStats As New ImageGlobalStatistics

        ' Spread of the residuals, with -9999 as the missing marker. It is stored in the field
        ' that runforecast also fills.
        XValidResid_stddev = StdDev(ModErrArr, -9999)

        ' Open outer bounds: the dry class is everything up to the 33.3 percentile of the observed
        ' values, and the wet class everything above the 66.7 percentile, however extreme.
        percentile00 = Double.MinValue
        percentile33 = gisfunctions.ImageGlobalStatistics.Percentile(XvalArr, 33.3, -9999)
        percentile67 = gisfunctions.ImageGlobalStatistics.Percentile(XvalArr, 66.7, -9999)

        percentile100 = Double.MaxValue


        '=================CALCULATE HIT SKILL SCORES (i.e., CONTINGENCY TABLE)=================

        For i = 1 To XvalLineData.GetUpperBound(0)
            ' DiffIndex is indexed (observed class, forecast class), with classes 1 dry or below,
            ' 2 normal and 3 wet or above. A value equal to a cut-off falls in the lower class;
            ' with cut-offs 10 and 20, observed 10 and predicted 25 count in DiffIndex(1, 3).
            If (XvalLineData(i, 2) >= percentile00) AndAlso (XvalLineData(i, 2) <= percentile33) Then
                If (XvalLineData(i, 1) >= percentile00) AndAlso (XvalLineData(i, 1) <= percentile33) Then
                    DiffIndex(1, 1) += 1
                End If
                If (XvalLineData(i, 1) > percentile33) AndAlso (XvalLineData(i, 1) <= percentile67) Then
                    DiffIndex(2, 1) += 1
                End If
                If (XvalLineData(i, 1) > percentile67) AndAlso (XvalLineData(i, 1) <= percentile100) Then
                    DiffIndex(3, 1) += 1
                End If
            End If
            If (XvalLineData(i, 2) > percentile33) AndAlso (XvalLineData(i, 2) <= percentile67) Then
                If (XvalLineData(i, 1) >= percentile00) AndAlso (XvalLineData(i, 1) <= percentile33) Then
                    DiffIndex(1, 2) += 1
                End If
                If (XvalLineData(i, 1) > percentile33) AndAlso (XvalLineData(i, 1) <= percentile67) Then
                    DiffIndex(2, 2) += 1
                End If
                If (XvalLineData(i, 1) > percentile67) AndAlso (XvalLineData(i, 1) <= percentile100) Then
                    DiffIndex(3, 2) += 1
                End If
            End If
            If (XvalLineData(i, 2) > percentile67) AndAlso (XvalLineData(i, 2) <= percentile100) Then
                If (XvalLineData(i, 1) >= percentile00) AndAlso (XvalLineData(i, 1) <= percentile33) Then
                    DiffIndex(1, 3) += 1
                End If
                If (XvalLineData(i, 1) > percentile33) AndAlso (XvalLineData(i, 1) <= percentile67) Then
                    DiffIndex(2, 3) += 1
                End If
                If (XvalLineData(i, 1) > percentile67) AndAlso (XvalLineData(i, 1) <= percentile100) Then
                    DiffIndex(3, 3) += 1
                End If
            End If
        Next i

        'Calculate column, row, and grand totals
        DiffIndex(4, 1) = DiffIndex(1, 1) + DiffIndex(2, 1) + DiffIndex(3, 1)
        ' Row 4 holds the totals per forecast class and column 4 the totals per observed class.
        ' Both grand sums count the same classified cases.
        DiffIndex(4, 2) = DiffIndex(1, 2) + DiffIndex(2, 2) + DiffIndex(3, 2)
        DiffIndex(4, 3) = DiffIndex(1, 3) + DiffIndex(2, 3) + DiffIndex(3, 3)
        DiffIndex(1, 4) = DiffIndex(1, 1) + DiffIndex(1, 2) + DiffIndex(1, 3)
        DiffIndex(2, 4) = DiffIndex(2, 1) + DiffIndex(2, 2) + DiffIndex(2, 3)
        DiffIndex(3, 4) = DiffIndex(3, 1) + DiffIndex(3, 2) + DiffIndex(3, 3)
        Dim temptotal As Integer = DiffIndex(4, 1) + DiffIndex(4, 2) + DiffIndex(4, 3)
        Dim temptotal2 As Integer = DiffIndex(1, 4) + DiffIndex(2, 4) + DiffIndex(3, 4)
        If temptotal = temptotal2 Then QC_bln = True
        DiffIndex(4, 4) = temptotal

        ' Percentage of cases on the diagonal. Visual Basic "/" is floating-point division, so 6
        ' hits of 10 give 60 rather than an integer result, and zero cases give NaN.
        Dim HSS As Double = (100 * (DiffIndex(1, 1) + DiffIndex(2, 2) + DiffIndex(3, 3))) / DiffIndex(4, 4)
        ' Rescales so that 33.3 percent correct maps to 0 and 100 percent maps to 100. An HSS of
        ' 60 gives 60 * 1.5 - 50 = 40.
        Dim HS As Double = (HSS * 3 / 2) - 50
        ' Detection rates divide by the observed-class row total and false alarm rates by the
        ' forecast-class column total. A zero total gives
        ' Infinity or NaN, and Math.Round passes that through to the report.
        Dim prob_detect_dry As Double = (100 * DiffIndex(1, 1)) / DiffIndex(1, 4)
        Dim prob_detect_wet As Double = (100 * DiffIndex(3, 3)) / DiffIndex(3, 4)
        ' False alarms count only the opposite extreme: forecast dry but observed wet for the dry
        ' rate, and forecast wet but observed dry for the wet rate. Cases forecast as normal do
        ' not enter either rate.
        Dim false_alarm_dry As Double = (100 * DiffIndex(3, 1)) / DiffIndex(4, 1)
        Dim false_alarm_wet As Double = (100 * DiffIndex(1, 3)) / DiffIndex(4, 3)
        '
        TestString &= vbNewLine & "33rd Percentile Cut-Off: " & CStr(Math.Round(percentile33, 4)) & vbNewLine
        TestString &= "67th Percentile Cut-Off: " & CStr(Math.Round(percentile67, 4)) & vbNewLine
        TestString &= vbNewLine & "Standard Deviation of Cross-validation Residuals: " & CStr(Math.Round(XValidResid_stddev, 4)) & vbNewLine
        TestString &= vbNewLine
        TestString &= vbNewLine
        TestString &= "Contingency Table" & vbNewLine
        ' Table rows are observed classes and columns are forecast classes, matching DiffIndex's
        ' index order.
        TestString &= "OBSERVED (rows) by FORECAST (columns)" & vbNewLine
        TestString &= "===================================================" & vbNewLine
        TestString &= ",Frc_dry,Frc_nor,Frc_wet,Total" & vbNewLine
        TestString &= "===================================================" & vbNewLine
        TestString &= "Obs_dry, " & DiffIndex(1, 1) & "," & DiffIndex(1, 2) & "," & DiffIndex(1, 3) & "," & DiffIndex(1, 4) & vbNewLine
        TestString &= "Obs_nor, " & DiffIndex(2, 1) & "," & DiffIndex(2, 2) & "," & DiffIndex(2, 3) & "," & DiffIndex(2, 4) & vbNewLine
        TestString &= "Obs_wet, " & DiffIndex(3, 1) & "," & DiffIndex(3, 2) & "," & DiffIndex(3, 3) & "," & DiffIndex(3, 4) & vbNewLine
        TestString &= "Total, " & DiffIndex(4, 1) & "," & DiffIndex(4, 2) & "," & DiffIndex(4, 3) & "," & DiffIndex(4, 4) & vbNewLine
        TestString &= "===================================================" & vbNewLine
        TestString &= vbNewLine
        TestString &= vbNewLine
        ' "Hit Skill" prints HSS and "Hit Skill Score" prints HS, each rounded to a whole number.
        TestString &= "Hit Skill: " & CStr(Math.Round(HSS)) & vbNewLine
        TestString &= "Hit Skill Score: " & CStr(Math.Round(HS)) & vbNewLine
        TestString &= "Probability of Detection (Dry): " & CStr(Math.Round(prob_detect_dry)) & vbNewLine
        TestString &= "Probability of Detection (Wet): " & CStr(Math.Round(prob_detect_wet)) & vbNewLine
        TestString &= "Probability of False Alarm of 1st Order (Dry): " & CStr(Math.Round(false_alarm_dry)) & vbNewLine
        TestString &= "Probability of False Alarm of 1st Order (Wet): " & CStr(Math.Round(false_alarm_wet)) & vbNewLine

        ' The viewer gets the report text with a .csv default extension and a file name built from
        ' the feature label.
        Dim myForm As New frmTextViewer
        myForm.RichTextBox1.Text = TestString
        myForm.DefaultExtension = ".csv"
        myForm.FileName = lblVectorFeature.Text & "-xval_modelstats.csv"
        myForm.Show()

    End Sub
    ''' <summary>
    ''' Produces the forecast text for the current feature. It repeats the leave-one-out loop to get
    ''' the residual spread and the tercile cut-offs, then refits on all rows through Try Model. It
    ''' evaluates the model at the current predictor values and turns the point forecast into above,
    ''' normal and below probabilities.
    ''' </summary>
    Private Function runforecast() As String

        Dim strFeature As String
        Dim strFilter As String
        Dim ValidColumn() As Boolean
        Dim NumberOfVars As Integer
        Dim ValidCount As Integer
        Dim ConstColumnArray() As Double
        Dim i As Integer
        Dim ACCoeffsArray(,) As Double
        Dim j As Integer
        Dim k As Integer
        Dim q As Integer
        Dim ResultsFromEqn As Double
        Dim XvalLineData(,) As Double
        Dim NumValidRows As Integer
        Dim TrimmedUpperBound As Integer
        Dim ObservedValue As Double
        Dim ValuesForEstimating() As Double
        Dim ResultsArray() As Double

        '------------------------------------------------------------------------
        strFeature = lblVectorFeature.Text
        strFilter = PredictantFeatureField & " = '" & Replace(strFeature, "'", "''") & "'"
        FoundRows = OutDataTable.Select(strFilter)
        NumberOfVars = lstModelParameters.Items.Count
        Dim TotalRows As Integer
        '----------------------------------------------
        TotalRows = FoundRows.GetUpperBound(0) + 1
        ReDim MultiRegrVarsArray(NumberOfVars, TotalRows)
        ReDim ValidColumn(TotalRows)
        For i = 1 To TotalRows : ValidColumn(i) = True : Next i

        For j = 1 To TotalRows
            For i = 1 To NumberOfVars
                If IsDBNull(FoundRows(j - 1).Item(lstModelParameters.Items(i - 1))) Then
                    ValidColumn(j) = False
                    Exit For
                End If
            Next i
            If IsDBNull(FoundRows(j - 1).Item(cmbDependentVariable.Text)) Then
                ValidColumn(j) = False
            End If
        Next j

        'Now dimension new arrays large enough
        ReDim ConstColumnArray(TotalRows)
        ValidCount = 0
        For i = 1 To TotalRows
            If ValidColumn(i) = True Then
                ValidCount += 1
                ConstColumnArray(ValidCount) = CDbl(FoundRows(i - 1)(cmbDependentVariable.Text))
            End If
        Next i

        For i = 1 To NumberOfVars
            ValidCount = 0
            For j = 1 To TotalRows
                If ValidColumn(j) = True Then
                    ValidCount += 1
                    MultiRegrVarsArray(i, ValidCount) = CDbl(FoundRows(j - 1)(lstModelParameters.Items(i - 1)))
                End If
            Next j
        Next i
        NumValidRows = ValidCount

        '______________________________________________________________
        '      CROSS VALIDATION starts here...
        '______________________________________________________________
        ReDim XvalLineData(NumValidRows, 2)
        For k = 1 To NumValidRows
            ReDim MultiRegrVarsArray(NumberOfVars, TotalRows - 1)
            ReDim ValuesForEstimating(NumberOfVars)
            ReDim ConstColumnArray(TotalRows - 1)
            Dim ValidPos As Integer = 0
            ValidCount = 0
            For i = 1 To TotalRows
                If ValidColumn(i) = True Then
                    ValidPos += 1
                    If Not ValidPos = k Then
                        ValidCount += 1
                        ConstColumnArray(ValidCount) = CDbl(FoundRows(i - 1)(cmbDependentVariable.Text))
                    Else
                        ObservedValue = CDbl(FoundRows(i - 1)(cmbDependentVariable.Text))
                    End If
                End If
            Next i

            For i = 1 To NumberOfVars
                ValidCount = 0
                ValidPos = 0
                For j = 1 To TotalRows
                    If ValidColumn(j) = True Then
                        ValidPos += 1
                        If Not ValidPos = k Then
                            ValidCount += 1
                            MultiRegrVarsArray(i, ValidCount) = CDbl(FoundRows(j - 1)(lstModelParameters.Items(i - 1)))
                        Else
                            ValuesForEstimating(i) = CDbl(FoundRows(j - 1)(lstModelParameters.Items(i - 1)))
                        End If
                    End If
                Next j
            Next i

            '______ NOW TRIM EXCESS ELEMENTS FROM ARRAYS ___________________
            TrimmedUpperBound = ValidCount
            ReDim Preserve ConstColumnArray(TrimmedUpperBound)
            ReDim Preserve MultiRegrVarsArray(NumberOfVars, TrimmedUpperBound)

            '      AFTER CREATING ARRAY OF VARIABLE VALUES AND ARRAY OF FACTOR CONSTANTS.....
            ACCoeffsArray = gisfunctions.Statistics.MultipleRegression(MultiRegrVarsArray, ConstColumnArray, Solutions(FeaturePosInTable).AnovaOutput)
            'RE-COPY DATA TO CURRENT SOLUTION
            ReDim Solutions(FeaturePosInTable).VariableNames(NumberOfVars + 1)
            ReDim Solutions(FeaturePosInTable).SolnCoeffs(4, NumberOfVars + 1)
            Solutions(FeaturePosInTable).DependentVar = cmbDependentVariable.Text
            Solutions(FeaturePosInTable).CropName = PredictantVariable
            ReDim Solutions(FeaturePosInTable).SolnCoeffs(4, ACCoeffsArray.GetUpperBound(1))
            If Not IsNothing(PredictorsMapset.FeatureVertices) Then
                Solutions(FeaturePosInTable).FeatureName = CStr(PredictorsMapset.MapDataTable.Rows(FeaturePosInTable)(VectorField))
            Else
                Solutions(FeaturePosInTable).FeatureName = FeatureNames(FeaturePosInTable)
            End If
            For i = 1 To ACCoeffsArray.GetUpperBound(1)
                Solutions(FeaturePosInTable).SolnCoeffs(1, i) = ACCoeffsArray(1, i)
                If i = 1 Then
                    Solutions(FeaturePosInTable).VariableNames(i) = "Const"
                Else
                    Solutions(FeaturePosInTable).VariableNames(i) = CStr(lstModelParameters.Items(i - 2))
                End If
            Next i
            Solutions(FeaturePosInTable).GroupName = "Single_regr_derived"

            XvalLineData(k, 1) = ObservedValue
            'DO THE SUMMATION HERE
            ResultsFromEqn = ACCoeffsArray(1, 1)
            For q = 2 To ACCoeffsArray.GetUpperBound(1)
                ResultsFromEqn += ValuesForEstimating(q - 1) * ACCoeffsArray(1, q)
            Next q
            XvalLineData(k, 2) = ResultsFromEqn
        Next k


        ResultsArray = Nothing
        gisfunctions.Statistics.LeastSquaresSimpleLinear(XvalLineData, 1, 2, ResultsArray, -9999, -9999)
        ' Restores the full fit and adds the cross-validated R2 to the output box, as in
        ' btnCrossValidate.
        btnTryModel.PerformClick()
        rtxModelOutput.Text &= vbNewLine & "Cross-validated R-squared: " & Math.Round(ResultsArray(8), 2)

        Dim ModErrArr() As Double
        Dim XvalArr() As Double
        ReDim ModErrArr((XvalLineData.GetUpperBound(0) - 1))
        ReDim XvalArr((XvalLineData.GetUpperBound(0) - 1))
        Dim ModelToForecast As String = ""
        '=================CREATE MODEL ERROR STATS=============================
        For i = 1 To XvalLineData.GetUpperBound(0)
            ModErrArr(i - 1) = XvalLineData(i, 2) - XvalLineData(i, 1)
            XvalArr(i - 1) = XvalLineData(i, 1)
        Next i

        Dim ImageStats As New ImageGlobalStatistics

        XValidResid_stddev = StdDev(ModErrArr, -9999)

        ' Same open-ended tercile bounds as the contingency table, so the probability classes
        ' match its classes.
        percentile00 = Double.MinValue
        percentile33 = gisfunctions.ImageGlobalStatistics.Percentile(XvalArr, 33.3, -9999)
        percentile67 = gisfunctions.ImageGlobalStatistics.Percentile(XvalArr, 66.7, -9999)

        percentile100 = Double.MaxValue

        'Provide Model Forecast Outcomes For Current Season
        '=========================================================================
        btnTryModel.PerformClick()


        'OK NOW WE HAVE THE SOLUTION AND THE COEFFICIENTS. NOW...
        Dim ValueFromGrid As Double
        Dim i2 As Integer
        Dim LastRow As DataRow
        Dim CurrentYieldEstimate As Double
        Dim cropTable As DataTable
        Dim CorrectColumnIndex As Integer = 0
        Dim FeaturesUsedArray() As Double
        Dim FeatureNamesUsedArray() As String

        ' Before this point, Try Model has been clicked again, so the current solution holds the
        ' fit on all valid rows. NumVars is set from that fit here, so the loops below cover
        ' every predictor of the current model.
        Solutions(FeaturePosInTable).NumVars = Solutions(FeaturePosInTable).VariableNames.GetUpperBound(0) - 1
        For i2 = 2 To Solutions(FeaturePosInTable).NumVars + 1
            For j = 1 To CurrentPredictorColNames.GetUpperBound(0)
                If Solutions(FeaturePosInTable).VariableNames(i2) = CurrentPredictorColNames(j) Then
                    CorrectColumnIndex += 1
                    ReDim Preserve FeaturesUsedArray((CorrectColumnIndex))
                    ReDim Preserve FeatureNamesUsedArray((CorrectColumnIndex))
                    FeaturesUsedArray(CorrectColumnIndex) = CurrentPredictorAverages(j, 1)
                    FeatureNamesUsedArray(CorrectColumnIndex) = CurrentPredictorColNames(j)
                End If
            Next j
        Next i2

        ' The current predictor values become a lookup table whose first row is read by column
        ' name. Each model predictor must be a column there, because DataRow raises an error for
        ' an unknown column name, and a null value fails the CDbl conversion.
        cropTable = ReadDataTables.ReadColRowArrayToDataTable(CurrentPredictorAverages, CurrentPredictorColNames, False)
        LastRow = cropTable.Rows(0)
        ' Point forecast = constant + sum of current value times coefficient. Constant 100, A = 2
        ' with coefficient 5 and B = 1 with coefficient -3 give 107.
        CurrentYieldEstimate = Solutions(FeaturePosInTable).SolnCoeffs(1, 1)
        For i2 = 2 To Solutions(FeaturePosInTable).NumVars + 1
            ValueFromGrid = CDbl(LastRow(Solutions(FeaturePosInTable).VariableNames(i2)))
            CurrentYieldEstimate += ValueFromGrid * Solutions(FeaturePosInTable).SolnCoeffs(1, i2)
        Next i2
        Solutions(FeaturePosInTable).Current_Yield_Estimate = CurrentYieldEstimate
        Dim pDblProbBelow, pDblProbBetween, pDblProbAbove As Double

        ' Each call gets the tercile cut-offs, the point forecast and the cross-validation
        ' residual spread. The results are multiplied by 100 just below for the percent figures.
        pDblProbBelow = gisfunctions.Statistics.CalcProbabilityFromNormalCDF(percentile33, False, CurrentYieldEstimate, XValidResid_stddev, Nothing)
        pDblProbBetween = gisfunctions.Statistics.CalcProbabilityFromNormalCDF(percentile33, percentile67, CurrentYieldEstimate, XValidResid_stddev, Nothing)
        pDblProbAbove = gisfunctions.Statistics.CalcProbabilityFromNormalCDF(percentile67, True, CurrentYieldEstimate, XValidResid_stddev, Nothing)
        pDblProbBelow *= 100.0#
        pDblProbBetween *= 100.0#
        pDblProbAbove *= 100.0#
        Solutions(FeaturePosInTable).NumVars = Solutions(FeaturePosInTable).VariableNames.GetUpperBound(0) - 1

        ModelToForecast &= "Current Forecast Outcomes for " & lblVectorFeature.Text & vbNewLine
        ModelToForecast &= "=============================================" & vbNewLine & vbNewLine
        ModelToForecast &= "Model: " & Solutions(FeaturePosInTable).DependentVar & " = " & CStr(Math.Round(Solutions(FeaturePosInTable).SolnCoeffs(1, 1), 4)) & " + "
        For i2 = 2 To Solutions(FeaturePosInTable).NumVars + 1
            ModelToForecast &= Solutions(FeaturePosInTable).VariableNames(i2) & " * "
            ModelToForecast &= CStr(Math.Round(Solutions(FeaturePosInTable).SolnCoeffs(1, i2), 4))
            If Not i2 = Solutions(FeaturePosInTable).NumVars + 1 Then
                ModelToForecast &= " + "
            End If
        Next i2
        ModelToForecast &= vbNewLine & vbNewLine

        For i2 = 2 To Solutions(FeaturePosInTable).NumVars + 1
            ValueFromGrid = CDbl(LastRow(Solutions(FeaturePosInTable).VariableNames(i2)))
            ModelToForecast &= "    " & Solutions(FeaturePosInTable).VariableNames(i2) & ": " & CStr(Math.Round(ValueFromGrid, 4)) & vbNewLine
        Next i2
        ModelToForecast &= vbNewLine & "Forecast Value: " & CStr(Math.Round(Solutions(FeaturePosInTable).Current_Yield_Estimate, 4))
        ' Printed in above, normal, below order, the reverse of the order they were computed, each
        ' rounded to a whole number.
        ModelToForecast &= vbNewLine & "Probability [A/N/B]: " & CStr(Math.Round(pDblProbAbove)) & "/" & CStr(Math.Round(pDblProbBetween)) & "/" & CStr(Math.Round(pDblProbBelow)) & vbNewLine
        Return ModelToForecast

    End Function

    ''' <summary>
    ''' Shows the text from runforecast in a text viewer, with a file name built from the feature
    ''' label.
    ''' </summary>
    Private Sub btnForecast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnForecast.Click
        Dim myForm As frmTextViewer

        Dim ModelToForecast As String = runforecast()

        'Finally, create forecast
        '===================================================================
        myForm = New frmTextViewer
        myForm.RichTextBox1.Text = ModelToForecast
        myForm.DefaultExtension = ".txt"
        myForm.FileName = lblVectorFeature.Text & "-forecast.csv"
        myForm.Show()

    End Sub


End Class
