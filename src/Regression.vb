' Holds one shared OleDb adapter, DataSet and DataTable for a regression models table in the Jet
' database at WRSI.GeoCLIMDatabase, and converts RegrSol values to and from that table's flat
' rows. OpenModelTableFromDataBase must run first: it fills the table and has
' InitializeModelsTableCommands build the insert, update and delete commands on the adapter's
' connection. The record methods then find rows in memory by FeatureID, and also by CropName_ when
' asked. They change those rows and push the changes through the adapter's Update, then accept or
' reject them in the cache. Each solution's variables are stored as column groups Var0 to Var10,
' with array index 1 mapped to Var0.
Option Strict Off
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.OleDb
Imports gisfunctions

Module Regression
    ''' <summary>
    ''' These three fields are set by OpenModelTableFromDataBase and are read by every other method
    ''' here, so calling a record method before opening the table leaves them Nothing.
    ''' </summary>
    Public _dataAdaptor As OleDbDataAdapter
    Public _dataSet As DataSet
    Public _dataTable As DataTable
    ''' <summary>
    ''' VariableNames and SolnCoeffs are used from index 1, and index 0 is never read or written
    ''' here. For each variable column v, SolnCoeffs rows 1 to 4 hold the Est, SE, t and PrGTt
    ''' values. NumVars counts the entries after the first one (Var0), and the Current_ fields are
    ''' not touched by this module.
    ''' </summary>
    Public Structure RegrSol
        Public FeatureName As String
        Public GroupName As String
        Public DependentVar As String
        Public VariableNames() As String
        Public SolnCoeffs(,) As Double
        Public AnovaOutput As gisTypes.ANOVAstats
        Public NumVars As Integer
        Public Current_Yield_Estimate As Double
        Public Current_Area As Double
        Public Current_Production_Estimate As Double
        Public CropName As String 'cropname is part of table, so have to have it here for managing the database table
    End Structure
#Region "DB Functions"
    ''' <summary>
    ''' Reopens the table so the cache reflects the database, then deletes every row; the Boolean
    ''' result of the delete is discarded.
    ''' </summary>
    Public Sub DeleteAllRegressions(ByVal modelsTable As String, ByVal usecropName As Boolean)
        OpenModelTableFromDataBase(modelsTable, usecropName)
        DeleteAllCropModelRecords()
    End Sub
    'rev to eliminate crop name in table name
    Public Sub OpenModelTableFromDataBase(ByVal modelsTable As String, ByVal useCropName As Boolean)
        Dim connectionString As String, SQLString As String
        Dim GeoCLIMdatabase As String = WRSI.GeoCLIMDatabase

        ' The Jet 4.0 OLE DB provider reads an Access-format file, and the database path is placed
        ' into the connection string exactly as given.
        connectionString = ("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & GeoCLIMdatabase)
        ' modelsTable is concatenated into every SQL statement built here, so it must be a bare
        ' table name that Jet accepts as written.
        SQLString = ("SELECT * from " & modelsTable)

        ' The adapter creates its own connection from the string; InitializeModelsTableCommands
        ' takes that connection from SelectCommand, so the adapter has to exist before the
        ' commands are built.
        _dataAdaptor = New OleDbDataAdapter(SQLString, connectionString)
        InitializeModelsTableCommands(modelsTable, useCropName)

        ' Create a DataSet which will hold the data extracted 
        ' from the models table
        _dataSet = New DataSet()

        ' If Fill fails, the error is passed on to the caller.
        Try
            ' Fill the DataSet with the data extracted from the 
            ' models table using the DataAdapter
            _dataAdaptor.Fill(_dataSet)
            ' Only the first table of the DataSet is used, and later methods pass its TableName to
            ' Update so the adapter's commands target it.
            _dataTable = _dataSet.Tables(0)

        Catch e As Exception
            ' The exception is rethrown unchanged. By then _dataSet has already been replaced,
            ' while _dataTable still holds its previous value.
            Throw
        End Try


    End Sub

    Public Sub AddParms(ByVal cmd As OleDbCommand, ByVal cols() As String)
        For Each col As String In cols
            ' Every parameter is declared Char with size 0, including the numeric columns; the
            ' values come from the DataRow and are converted by the provider.
            cmd.Parameters.Add("@" & col, OleDb.OleDbType.Char, 0, col)
        Next
    End Sub
    Sub InitializeModelsTableCommands(ByVal modelsTable As String, ByVal useCropName As Boolean)
        ' These 76 names (21 statistics and key columns, then 5 columns for each of Var0 to Var10)
        ' are in the same order as the INSERT column list and the UPDATE SET list. Adding a column
        ' means changing all three in step.
        Dim cols() As String = {"FeatureID", "CropName_", "RSS", "ESS", "TSS", "RegDF", "TotDF", "ResDF", "RegMS", "ResMS", "S2", _
                                "Fvalue", "ProbGTF", "R2", "S", "SEE", "CI95PCT", "CI99PCT", "GroupName", "DepVarName", "NumVars", _
                                "Var0Name", "Var0Est", "Var0SE", "Var0t", "Var0PrGTt", "Var1Name", "Var1Est", "Var1SE", "Var1t", "Var1PrGTt", _
                                "Var2Name", "Var2Est", "Var2SE", "Var2t", "Var2PrGTt", "Var3Name", "Var3Est", "Var3SE", "Var3t", "Var3PrGTt", _
                                "Var4Name", "Var4Est", "Var4SE", "Var4t", "Var4PrGTt", "Var5Name", "Var5Est", "Var5SE", "Var5t", "Var5PrGTt", _
                                "Var6Name", "Var6Est", "Var6SE", "Var6t", "Var6PrGTt", "Var7Name", "Var7Est", "Var7SE", "Var7t", "Var7PrGTt", _
                                "Var8Name", "Var8Est", "Var8SE", "Var8t", "Var8PrGTt", "Var9Name", "Var9Est", "Var9SE", "Var9t", "Var9PrGTt", _
                                "Var10Name", "Var10Est", "Var10SE", "Var10t", "Var10PrGTt"}

        ' All three commands reuse the connection the adapter was built with, so they open and
        ' close together with it during Update.
        Dim cn As OleDbConnection = _dataAdaptor.SelectCommand.Connection

        '   All CI fields were added to table
        _dataAdaptor.InsertCommand = cn.CreateCommand
        _dataAdaptor.InsertCommand.CommandText = "INSERT INTO " & modelsTable & " (FeatureID, CropName_, RSS, ESS, TSS, RegDF, TotDF, ResDF, RegMS, ResMS, S2, " & _
                                                "Fvalue, ProbGTF, R2, S, SEE, CI95PCT, CI99PCT, GroupName, DepVarName, NumVars, " & _
                                                "Var0Name, Var0Est, Var0SE, Var0t, Var0PrGTt, Var1Name, Var1Est, Var1SE, Var1t, Var1PrGTt, " & _
                                                "Var2Name, Var2Est, Var2SE, Var2t, Var2PrGTt, Var3Name, Var3Est, Var3SE, Var3t, Var3PrGTt, " & _
                                                "Var4Name, Var4Est, Var4SE, Var4t, Var4PrGTt, Var5Name, Var5Est, Var5SE, Var5t, Var5PrGTt, " & _
                                                "Var6Name, Var6Est, Var6SE, Var6t, Var6PrGTt, Var7Name, Var7Est, Var7SE, Var7t, Var7PrGTt, " & _
                                                "Var8Name, Var8Est, Var8SE, Var8t, Var8PrGTt, Var9Name, Var9Est, Var9SE, Var9t, Var9PrGTt, " & _
                                                "Var10Name, Var10Est, Var10SE, Var10t, Var10PrGTt) " & _
                                                "VALUES(@FeatureID, @CropName_, @RSS, @ESS, @TSS, @RegDF, @TotDF, @ResDF, @RegMS, @ResMS, @S2, " & _
                                                "@Fvalue, @ProbGTF, @R2, @S, @SEE, @CI95PCT, @CI99PCT, @GroupName, @DepVarName, @NumVars, " & _
                                                "@Var0Name, @Var0Est, @Var0SE, @Var0t, @Var0PrGTt, @Var1Name, @Var1Est, @Var1SE, @Var1t, @Var1PrGTt, " & _
                                                "@Var2Name, @Var2Est, @Var2SE, @Var2t, @Var2PrGTt, @Var3Name, @Var3Est, @Var3SE, @Var3t, @Var3PrGTt, " & _
                                                "@Var4Name, @Var4Est, @Var4SE, @Var4t, @Var4PrGTt, @Var5Name, @Var5Est, @Var5SE, @Var5t, @Var5PrGTt, " & _
                                                "@Var6Name, @Var6Est, @Var6SE, @Var6t, @Var6PrGTt, @Var7Name, @Var7Est, @Var7SE, @Var7t, @Var7PrGTt, " & _
                                                "@Var8Name, @Var8Est, @Var8SE, @Var8t, @Var8PrGTt, @Var9Name, @Var9Est, @Var9SE, @Var9t, @Var9PrGTt, " & _
                                                "@Var10Name, @Var10Est, @Var10SE, @Var10t, @Var10PrGTt)"
        AddParms(_dataAdaptor.InsertCommand, cols)

        _dataAdaptor.UpdateCommand = cn.CreateCommand
        ' With useCropName the record key is FeatureID plus CropName_. Without it, the UPDATE
        ' matches every database row with that FeatureID, whatever crop it holds.
        If useCropName Then
            _dataAdaptor.UpdateCommand.CommandText = "UPDATE " & modelsTable & " SET FeatureID = @FeatureID, CropName_ = @CropName_, RSS = @RSS, ESS = @ESS, TSS = @TSS, RegDF = @RegDF, TotDF = @TotDF, ResDF = @ResDF, RegMS = @RegMS, ResMS = @ResMS, S2 = @S2, " & _
                                                    "Fvalue = @Fvalue, ProbGTF = @ProbGTF, R2 = @R2, S = @S, SEE = @SEE, CI95PCT = @CI95PCT, CI99PCT = @CI99PCT, GroupName = @GroupName, DepVarName = @DepVarName, NumVars = @NumVars, " & _
                                                    "Var0Name = @Var0Name, Var0Est = @Var0Est, Var0SE = @Var0SE, Var0t = @Var0t, Var0PrGTt = @Var0PrGTt, Var1Name = @Var1Name, Var1Est = @Var1Est, Var1SE = @Var1SE, Var1t = @Var1t, Var1PrGTt = @Var1PrGTt, " & _
                                                    "Var2Name = @Var2Name, Var2Est = @Var2Est, Var2SE = @Var2SE, Var2t = @Var2t, Var2PrGTt = @Var2PrGTt, Var3Name = @Var3Name, Var3Est = @Var3Est, Var3SE = @Var3SE, Var3t = @Var3t, Var3PrGTt = @Var3PrGTt, " & _
                                                    "Var4Name = @Var4Name, Var4Est = @Var4Est, Var4SE = @Var4SE, Var4t = @Var4t, Var4PrGTt = @Var4PrGTt, Var5Name = @Var5Name, Var5Est = @Var5Est, Var5SE = @Var5SE, Var5t = @Var5t, Var5PrGTt = @Var5PrGTt, " & _
                                                    "Var6Name = @Var6Name, Var6Est = @Var6Est, Var6SE = @Var6SE, Var6t = @Var6t, Var6PrGTt = @Var6PrGTt, Var7Name = @Var7Name, Var7Est = @Var7Est, Var7SE = @Var7SE, Var7t = @Var7t, Var7PrGTt = @Var7PrGTt, " & _
                                                    "Var8Name = @Var8Name, Var8Est = @Var8Est, Var8SE = @Var8SE, Var8t = @Var8t, Var8PrGTt = @Var8PrGTt, Var9Name = @Var9Name, Var9Est = @Var9Est, Var9SE = @Var9SE, Var9t = @Var9t, Var9PrGTt = @Var9PrGTt, " & _
                                                    "Var10Name = @Var10Name, Var10Est = @Var10Est, Var10SE = @Var10SE, Var10t = @Var10t, Var10PrGTt = @Var10PrGTt " & _
                                                    "WHERE FeatureID = @FeatureID AND CropName_ = @CropName_"
        Else
            _dataAdaptor.UpdateCommand.CommandText = "UPDATE " & modelsTable & " SET FeatureID = @FeatureID, CropName_ = @CropName_, RSS = @RSS, ESS = @ESS, TSS = @TSS, RegDF = @RegDF, TotDF = @TotDF, ResDF = @ResDF, RegMS = @RegMS, ResMS = @ResMS, S2 = @S2, " & _
                                                    "Fvalue = @Fvalue, ProbGTF = @ProbGTF, R2 = @R2, S = @S, SEE = @SEE, CI95PCT = @CI95PCT, CI99PCT = @CI99PCT, GroupName = @GroupName, DepVarName = @DepVarName, NumVars = @NumVars, " & _
                                                    "Var0Name = @Var0Name, Var0Est = @Var0Est, Var0SE = @Var0SE, Var0t = @Var0t, Var0PrGTt = @Var0PrGTt, Var1Name = @Var1Name, Var1Est = @Var1Est, Var1SE = @Var1SE, Var1t = @Var1t, Var1PrGTt = @Var1PrGTt, " & _
                                                    "Var2Name = @Var2Name, Var2Est = @Var2Est, Var2SE = @Var2SE, Var2t = @Var2t, Var2PrGTt = @Var2PrGTt, Var3Name = @Var3Name, Var3Est = @Var3Est, Var3SE = @Var3SE, Var3t = @Var3t, Var3PrGTt = @Var3PrGTt, " & _
                                                    "Var4Name = @Var4Name, Var4Est = @Var4Est, Var4SE = @Var4SE, Var4t = @Var4t, Var4PrGTt = @Var4PrGTt, Var5Name = @Var5Name, Var5Est = @Var5Est, Var5SE = @Var5SE, Var5t = @Var5t, Var5PrGTt = @Var5PrGTt, " & _
                                                    "Var6Name = @Var6Name, Var6Est = @Var6Est, Var6SE = @Var6SE, Var6t = @Var6t, Var6PrGTt = @Var6PrGTt, Var7Name = @Var7Name, Var7Est = @Var7Est, Var7SE = @Var7SE, Var7t = @Var7t, Var7PrGTt = @Var7PrGTt, " & _
                                                    "Var8Name = @Var8Name, Var8Est = @Var8Est, Var8SE = @Var8SE, Var8t = @Var8t, Var8PrGTt = @Var8PrGTt, Var9Name = @Var9Name, Var9Est = @Var9Est, Var9SE = @Var9SE, Var9t = @Var9t, Var9PrGTt = @Var9PrGTt, " & _
                                                    "Var10Name = @Var10Name, Var10Est = @Var10Est, Var10SE = @Var10SE, Var10t = @Var10t, Var10PrGTt = @Var10PrGTt " & _
                                                    "WHERE FeatureID = @FeatureID"
        End If
        ' The 76 SET parameters come first and the WHERE parameters are appended after them,
        ' mirroring the text order. FeatureID therefore appears twice in the parameter list, once
        ' for the SET clause and once for the WHERE clause.
        AddParms(_dataAdaptor.UpdateCommand, cols)
        If useCropName Then
            AddParms(_dataAdaptor.UpdateCommand, {"FeatureID", "CropName_"})
        Else
            AddParms(_dataAdaptor.UpdateCommand, {"FeatureID"})
        End If

        _dataAdaptor.DeleteCommand = cn.CreateCommand
        ' The DELETE uses the same key choice as the UPDATE, so without the crop name it removes
        ' every database row sharing the FeatureID.
        If useCropName Then
            _dataAdaptor.DeleteCommand.CommandText = "DELETE FROM " & modelsTable & " WHERE FeatureID = @FeatureID AND CropName_ = @CropName_"
            AddParms(_dataAdaptor.DeleteCommand, {"FeatureID", "CropName_"})
        Else
            _dataAdaptor.DeleteCommand.CommandText = "DELETE FROM " & modelsTable & " WHERE FeatureID = @FeatureID"
            AddParms(_dataAdaptor.DeleteCommand, {"FeatureID"})
        End If

    End Sub
    ''' <summary>
    ''' A matching row must already be in the cache: selectRows(0) throws when Select finds nothing,
    ''' and only the first match is edited.
    ''' </summary>
    Public Sub UpdateModelsTableRecord(ByVal asoln As RegrSol, ByVal useCropName As Boolean)
        Dim aRow As DataRow
        Dim ds As DataSet, v As Integer, changesMade As Boolean
        Dim selectRows() As DataRow

        If useCropName Then

            ' Single quotes are doubled for the DataTable.Select expression syntax, so a FeatureID
            ' of A'B becomes the literal 'A''B'.
            selectRows = _dataTable.Select("FeatureID = " & "'" & Replace(asoln.FeatureName, "'", "''") & "'" & " AND " & "CropName_ = '" & Replace(asoln.CropName, "'", "''") & "'")
        Else
            selectRows = _dataTable.Select("FeatureID = " & "'" & Replace(asoln.FeatureName, "'", "''") & "'")
        End If
        aRow = selectRows(0)

        'Start update
        aRow.BeginEdit()

        'Place contents to be updated here
        '- update values in row here

        aRow("FeatureID") = asoln.FeatureName
        aRow("CropName_") = asoln.CropName
        aRow("RSS") = asoln.AnovaOutput.RSS
        aRow("ESS") = asoln.AnovaOutput.ESS
        aRow("TSS") = asoln.AnovaOutput.TSS

        aRow("RegDF") = asoln.AnovaOutput.Reg_df
        aRow("TotDF") = asoln.AnovaOutput.Tot_df
        aRow("ResDF") = asoln.AnovaOutput.Res_df

        aRow("RegMS") = asoln.AnovaOutput.Reg_MS
        aRow("ResMS") = asoln.AnovaOutput.Res_MS
        aRow("S2") = asoln.AnovaOutput.S2

        aRow("Fvalue") = asoln.AnovaOutput.F_Value
        aRow("ProbGTF") = asoln.AnovaOutput.Prob_GT_F
        aRow("R2") = asoln.AnovaOutput.R2

        aRow("S") = asoln.AnovaOutput.S
        aRow("SEE") = asoln.AnovaOutput.SEE
        aRow("CI95PCT") = asoln.AnovaOutput.CI95pct
        aRow("CI99PCT") = asoln.AnovaOutput.CI99pct


        aRow("GroupName") = asoln.GroupName
        aRow("DepVarName") = asoln.DependentVar

        ' VariableNames is filled from index 1, so its upper bound is the entry count. For
        ' example, an upper bound of 3 stores NumVars 2, meaning Var0 plus Var1 and Var2.
        aRow("NumVars") = asoln.VariableNames.GetUpperBound(0) - 1

        ' Array index 1 always goes to the Var0 columns, and each later index v goes to Var(v-1).
        aRow("Var0Name") = asoln.VariableNames(1)
        aRow("Var0Est") = asoln.SolnCoeffs(1, 1)
        aRow("Var0SE") = asoln.SolnCoeffs(2, 1)
        aRow("Var0t") = asoln.SolnCoeffs(3, 1)
        aRow("Var0PrGTt") = asoln.SolnCoeffs(4, 1)

        ' An upper bound above 11 would name a Var11 column, which the table does not have, so the
        ' row indexer throws; at most 11 entries (indices 1 to 11) fit.
        For v = 2 To asoln.VariableNames.GetUpperBound(0)
            aRow("Var" & v - 1 & "Name") = asoln.VariableNames(v)
            aRow("Var" & v - 1 & "Est") = asoln.SolnCoeffs(1, v)
            aRow("Var" & v - 1 & "SE") = asoln.SolnCoeffs(2, v)
            aRow("Var" & v - 1 & "t") = asoln.SolnCoeffs(3, v)
            aRow("Var" & v - 1 & "PrGTt") = asoln.SolnCoeffs(4, v)
        Next v
        ' Clears the Var columns left over from a solution that had more variables. With an upper
        ' bound of 3, v runs from 4 to 11 and nulls Var3 through Var10.
        If asoln.VariableNames.GetUpperBound(0) < 11 Then
            'for 10 var, NumVar = Var + constant
            For v = asoln.VariableNames.GetUpperBound(0) + 1 To 11
                aRow("Var" & v - 1 & "Name") = DBNull.Value
                aRow("Var" & v - 1 & "Est") = DBNull.Value
                aRow("Var" & v - 1 & "SE") = DBNull.Value
                aRow("Var" & v - 1 & "t") = DBNull.Value
                aRow("Var" & v - 1 & "PrGTt") = DBNull.Value
            Next
        End If

        aRow.EndEdit()

        ' -  update the dataset with the new values
        ds = _dataSet.GetChanges(DataRowState.Modified)

        changesMade = True

        'check for errors
        If ds.HasErrors Then
            changesMade = False
            Dim rejMsg As String = "Error in Row with " & asoln.FeatureName
            Dim errRows() As DataRow, tbl As DataTable
            For Each tbl In ds.Tables
                If tbl.HasErrors Then
                    errRows = tbl.GetErrors
                    For Each rw As DataRow In errRows
                        rejMsg = rejMsg & " " & rw.RowError
                    Next
                End If
            Next
            ' All row errors are gathered into one message box, and the edit is then rolled back
            ' below instead of being sent to the database.
            MsgBox(rejMsg)

        End If

        ' Update the database if the appropriate rows changed.
        Try
            ' When row errors were found, RejectChanges restores the original values in the cache
            ' and no SQL runs.
            If changesMade = True Then
                ' - do the update
                Dim tname As String
                tname = _dataSet.Tables(0).TableName

                Try
                    ' Update sends one UPDATE for the modified row using the key parameters. On
                    ' failure RejectChanges puts the cached row back to its loaded values, so
                    ' memory matches the database again.
                    _dataAdaptor.Update(_dataSet, tname)
                    _dataSet.AcceptChanges()
                Catch e As Exception
                    ' This inner handler catches every exception type, so the outer OleDbException
                    ' handler only sees errors raised outside it, such as reading the table name.
                    _dataSet.RejectChanges()
                    MsgBox(e.Message)
                End Try

            Else
                _dataSet.RejectChanges()
            End If

        Catch e As OleDb.OleDbException
            'For now, just ignore
        End Try

    End Sub
    ''' <summary>
    ''' If no cached row matches, nothing happens; aCropName is read only when useCropName is True.
    ''' Only the first matching cached row is marked deleted, but the DELETE statement still matches
    ''' on the key rules in InitializeModelsTableCommands.
    ''' </summary>
    Public Sub DeleteModelsTableRecord(ByVal aRecordID As String, ByVal useCropName As Boolean, ByVal aCropName As String)
        Dim selectRows() As DataRow, aRow As DataRow



        Try
            If useCropName Then
                selectRows = _dataTable.Select("FeatureID = " & "'" & Replace(aRecordID, "'", "''") & "' AND CropName_ = '" & Replace(aCropName, "'", "''") & "'")
            Else
                selectRows = _dataTable.Select("FeatureID = " & "'" & Replace(aRecordID, "'", "''") & "'")
            End If

            If Not selectRows.Length = 0 Then
                aRow = selectRows(0)
                ' Delete marks a row loaded from the database as Deleted, and the adapter then
                ' runs DeleteCommand for it during Update.
                aRow.Delete()

                ' - do the update

                Try
                    Dim str As String
                    str = _dataSet.Tables(0).TableName

                    _dataAdaptor.Update(_dataSet, str)
                    _dataSet.AcceptChanges()
                    ' in case of error.. rejectchanges.

                Catch e As OleDb.OleDbException
                    _dataSet.RejectChanges()
                    MsgBox(e.Message)
                End Try


            End If
        Catch e As Exception
            MsgBox(e.Message)


        End Try
    End Sub
    'for cleaning out
    Public Function DeleteAllCropModelRecords() As Boolean
        ' Returns True only when the table had rows and the Update succeeded, so an empty table
        ' gives False even though nothing is left to delete.
        Dim v As Integer
        Dim aRow As DataRow = Nothing
        Dim rtnValue As Boolean = False

        If _dataTable.Rows.Count > 0 Then
            ' Walks backward so index positions stay valid: calling Delete on a row added since
            ' the load removes it from the collection at once and would shift later rows down.
            For v = _dataTable.Rows.Count - 1 To 0 Step -1
                aRow = _dataTable.Rows(v)
                aRow.Delete()
            Next

            ' - do the update

            Try
                Dim str As String
                str = _dataSet.Tables(0).TableName

                ' The adapter issues one DELETE per marked row, using that row's key columns.
                _dataAdaptor.Update(_dataSet, str)
                _dataSet.AcceptChanges()
                ' in case of error.. rejectchanges.
                rtnValue = True
            Catch e As OleDb.OleDbException
                _dataSet.RejectChanges()
                MsgBox(e.Message)
                rtnValue = False
            End Try
        End If
        Return rtnValue
    End Function
    ''' <summary>
    ''' Nothing checks for an existing row with the same key first, so a duplicate is rejected only
    ''' if the database enforces the key. In that case the OleDbException path removes the added row
    ''' from the cache. Var columns beyond the last variable are simply left unset in the new row.
    ''' </summary>
    Public Sub CreateModelsTableRecord(ByVal asoln As RegrSol)
        Dim vRow As DataRow, v As Integer

        vRow = _dataTable.NewRow()

        'Place contents to be updated here
        '- update values in row here

        vRow("FeatureID") = asoln.FeatureName
        vRow("CropName_") = asoln.CropName
        vRow("RSS") = asoln.AnovaOutput.RSS
        vRow("ESS") = asoln.AnovaOutput.ESS
        vRow("TSS") = asoln.AnovaOutput.TSS

        vRow("RegDF") = asoln.AnovaOutput.Reg_df
        vRow("TotDF") = asoln.AnovaOutput.Tot_df
        vRow("ResDF") = asoln.AnovaOutput.Res_df

        vRow("RegMS") = asoln.AnovaOutput.Reg_MS
        vRow("ResMS") = asoln.AnovaOutput.Res_MS
        vRow("S2") = asoln.AnovaOutput.S2

        vRow("Fvalue") = asoln.AnovaOutput.F_Value
        vRow("ProbGTF") = asoln.AnovaOutput.Prob_GT_F
        vRow("R2") = asoln.AnovaOutput.R2

        vRow("S") = asoln.AnovaOutput.S
        vRow("SEE") = asoln.AnovaOutput.SEE
        vRow("CI95PCT") = asoln.AnovaOutput.CI95pct
        vRow("CI99PCT") = asoln.AnovaOutput.CI99pct


        vRow("GroupName") = asoln.GroupName
        vRow("DepVarName") = asoln.DependentVar

        ' Uses the same count rule as the update path: an upper bound of 3 stores NumVars 2.
        vRow("NumVars") = asoln.VariableNames.GetUpperBound(0) - 1

        vRow("Var0Name") = asoln.VariableNames(1)
        vRow("Var0Est") = asoln.SolnCoeffs(1, 1)
        vRow("Var0SE") = asoln.SolnCoeffs(2, 1)
        vRow("Var0t") = asoln.SolnCoeffs(3, 1)
        vRow("Var0PrGTt") = asoln.SolnCoeffs(4, 1)

        For v = 2 To asoln.VariableNames.GetUpperBound(0)
            vRow("Var" & v - 1 & "Name") = asoln.VariableNames(v)
            vRow("Var" & v - 1 & "Est") = asoln.SolnCoeffs(1, v)
            vRow("Var" & v - 1 & "SE") = asoln.SolnCoeffs(2, v)
            vRow("Var" & v - 1 & "t") = asoln.SolnCoeffs(3, v)
            vRow("Var" & v - 1 & "PrGTt") = asoln.SolnCoeffs(4, v)
        Next v


        ' The row must be added to the table before Update so that it is in the Added state, which
        ' makes the adapter run InsertCommand for it.
        _dataTable.Rows.Add(vRow)

        '- do the update
        Try
            Dim str As String
            str = _dataSet.Tables(0).TableName

            _dataAdaptor.Update(_dataSet, str)
            _dataSet.AcceptChanges()
            ' in case of error.. rejectchanges.

        Catch e As OleDb.OleDbException
            ' RejectChanges on an Added row removes it from the table, so a failed insert leaves
            ' no trace in the cache.
            _dataSet.RejectChanges()
            MsgBox(e.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the caller's RegrSol in place (ByRef), using its FeatureName, and also its CropName
    ''' when usecropName is True, as the lookup key. Returns False and leaves it unchanged when no
    ''' cached row matches.
    ''' </summary>
    Public Function CopyDBdataToSolns(ByRef asoln As RegrSol, ByVal usecropName As Boolean) As Boolean
        Dim selectRows() As DataRow
        Dim v As Integer
        Dim rtnValue As Boolean = False

        If usecropName Then
            selectRows = _dataTable.Select("FeatureID = " & "'" & Replace(asoln.FeatureName, "'", "''") & "'" & " AND " & "CropName_ = '" & Replace(asoln.CropName, "'", "''") & "'")
        Else
            selectRows = _dataTable.Select("FeatureID = " & "'" & Replace(asoln.FeatureName, "'", "''") & "'")
        End If

        If selectRows.Length > 0 Then

            ' CType throws InvalidCastException on DBNull, so every statistics column read here
            ' must be non-null in the stored row.
            asoln.AnovaOutput.RSS = CType(selectRows(0)("RSS"), Double)
            asoln.AnovaOutput.ESS = CType(selectRows(0)("ESS"), Double)
            asoln.AnovaOutput.TSS = CType(selectRows(0)("TSS"), Double)

            asoln.AnovaOutput.Reg_df = CType(selectRows(0)("RegDF"), Integer)
            asoln.AnovaOutput.Tot_df = CType(selectRows(0)("TotDF"), Integer)
            asoln.AnovaOutput.Res_df = CType(selectRows(0)("ResDF"), Integer)

            asoln.AnovaOutput.Reg_MS = CType(selectRows(0)("RegMS"), Double)
            asoln.AnovaOutput.Res_MS = CType(selectRows(0)("ResMS"), Double)
            asoln.AnovaOutput.S2 = CType(selectRows(0)("S2"), Double)

            asoln.AnovaOutput.F_Value = CType(selectRows(0)("Fvalue"), Double)
            asoln.AnovaOutput.Prob_GT_F = CType(selectRows(0)("ProbGTF"), Double)
            asoln.AnovaOutput.R2 = CType(selectRows(0)("R2"), Double)

            asoln.AnovaOutput.S = CType(selectRows(0)("S"), Double)
            asoln.AnovaOutput.SEE = CType(selectRows(0)("SEE"), Double)
            asoln.AnovaOutput.CI95pct = CType(selectRows(0)("CI95PCT"), Double)
            asoln.AnovaOutput.CI99pct = CType(selectRows(0)("CI99PCT"), Double)

            asoln.GroupName = CType(selectRows(0)("GroupName"), String)
            asoln.DependentVar = CType(selectRows(0)("DepVarName"), String)

            ' The arrays are sized from the stored NumVars, which reverses the writers' rule.
            ' NumVars 2 gives VariableNames(0 to 3) and SolnCoeffs(0 to 4, 0 to 3), and indices 1
            ' to 3 receive Var0 to Var2.
            asoln.NumVars = CType(selectRows(0)("NumVars"), Integer)
            'don't forget constant term!!
            ReDim asoln.VariableNames(asoln.NumVars + 1)
            ReDim asoln.SolnCoeffs(4, asoln.NumVars + 1)

            asoln.VariableNames(1) = CType(selectRows(0)("Var0Name"), String)
            asoln.SolnCoeffs(1, 1) = CType(selectRows(0)("Var0Est"), Double)
            asoln.SolnCoeffs(2, 1) = CType(selectRows(0)("Var0SE"), Double)
            asoln.SolnCoeffs(3, 1) = CType(selectRows(0)("Var0t"), Double)
            asoln.SolnCoeffs(4, 1) = CType(selectRows(0)("Var0PrGTt"), Double)


            For v = 2 To asoln.NumVars + 1 'assume 1 subtracted in model row number code
                ' Only Var1 up to Var(NumVars) are read, so the columns the writers nulled are
                ' never cast; any null inside that range would still throw.
                asoln.VariableNames(v) = CType(selectRows(0)("Var" & v - 1 & "Name"), String)
                asoln.SolnCoeffs(1, v) = CType(selectRows(0)("Var" & v - 1 & "Est"), Double)
                asoln.SolnCoeffs(2, v) = CType(selectRows(0)("Var" & v - 1 & "SE"), Double)
                asoln.SolnCoeffs(3, v) = CType(selectRows(0)("Var" & v - 1 & "t"), Double)
                asoln.SolnCoeffs(4, v) = CType(selectRows(0)("Var" & v - 1 & "PrGTt"), Double)
            Next v


            ' True is returned only after every column for the stored variable count has been
            ' copied without an exception.
            rtnValue = True

        End If
        Return rtnValue
    End Function

#End Region
End Module
