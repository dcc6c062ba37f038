Imports System.IO

Partial Public Class frmViewBasicRainfallSummaries
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lists the regions, selects the interval of the rainfall dataset and reads back the choices
    ''' cmdOK_Click saved in rainfallsummaries.ini, with the colour tables the Show button reads
    ''' from processBatch. Before the first OK the program's default settings file is read,
    ''' written first if missing. The From, To and season dates chosen by the caller are kept.
    ''' </summary>
    Private Sub frmViewBasicRainfallSummaries_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim inifile As String = ProgramSettingsFilesDirectory & "rainfallsummaries.ini"
        For i As Integer = 1 To regionList.Count
            cmbRegion.Items.Add(regionList(i).Key)
        Next
        cmbRegion.SelectedItem = UserModelSettings.AnalysisRegion
        ' The interval handler refills the period lists and selects the period holding
        ' FromDayGlobal and ToDayGlobal, so these are first set inside the dekads already chosen,
        ' as cmbDekadFrom_SelectedIndexChanged sets them for dekads. That handler reads the To
        ' list, still empty while From is refilled, so it is held off meanwhile.
        FromDayGlobal = Val(cmbDekadFrom.Text) * 10 - 3
        ToDayGlobal = Val(cmbDekadTo.Text) * 10 - 3
        RemoveHandler cmbDekadFrom.SelectedIndexChanged, AddressOf cmbDekadFrom_SelectedIndexChanged
        ' The NDVI grids are dekadal, whatever the rainfall dataset's interval.
        cmbTimeInterval.SelectedItem = If(ViewingNDVI, "Dekad", atimeinterval.ToString)
        AddHandler cmbDekadFrom.SelectedIndexChanged, AddressOf cmbDekadFrom_SelectedIndexChanged
        If Not File.Exists(inifile) Then
            inifile = ProgramApplicationDataDirectory & "rainfallsummaries.ini"
            If Not File.Exists(inifile) Then writedefaultViewRainColourSettings()
        End If
        For Each aline As String In File.ReadAllLines(inifile)
            Dim keyvalue() As String = aline.Trim.Split(New Char() {" "c}, 2)
            Dim value As String = ""
            If keyvalue.Length = 2 Then value = keyvalue(1).Trim(""""c)
            ' VECTORMAP, OUTPUTFOLDER and MASKFILE hold the defaults flag and then a path.
            Dim useDefaults As String = value.Split(" "c)(0)
            Dim apath As String = Mid(value, useDefaults.Length + 2)
            With processBatch.wrapper
                Select Case keyvalue(0).ToUpper
                    Case "REGION" : If cmbRegion.Items.Contains(value) Then cmbRegion.SelectedItem = value
                    Case "VECTORMAP" : chkVectorDefaults.Checked = CBool(useDefaults) : txtVectorFile.Text = apath
                    Case "OUTPUTFOLDER" : chkOutputDefaults.Checked = CBool(useDefaults) : txtOutputFolder.Text = apath
                    Case "MASKFILE" : chkMaskDefault.Checked = CBool(useDefaults) : txtMaskFile.Text = apath
                    ' The four views act as one group, so only the saved one is checked.
                    Case "VIEWTOTAL" : If CBool(value) Then chkTotal.Checked = True
                    Case "VIEWAVERAGE" : If CBool(value) Then chkAverage.Checked = True
                    Case "VIEWPCTAVG" : If CBool(value) Then chkPctAvg.Checked = True
                    Case "VIEWDIFFAVG" : If CBool(value) Then chkDiffAvg.Checked = True
                    Case "MAXPCT" : txtMaxPct.Text = value
                    Case "MASKPCTFORLOWRAIN" : chkMaskPct.Checked = CBool(value)
                    Case "MASKAVGRAINLT" : txtMaskAvgRain.Text = value
                    Case "UNLESSCURRRAINGT" : txtUnlessCurrRain.Text = value
                    Case "FEWNUMDEKADSMAX" : .FewNumDekadsMax = Val(value)
                    Case "MEDIUMNUMDEKADSMAX" : .MediumNumDekadsMax = Val(value)
                    Case "PCTAVGCOLORTABLE" : .PctAvgColorTable = value
                    Case "FEWNUMDEKADSTOTALCOLORTABLE" : .FewNumDekadsTotalColorTable = value
                    Case "FEWNUMDEKADSDIFFCOLORTABLE" : .FewNumDekadsDiffColorTable = value
                    Case "MEDIUMNUMDEKADSTOTALCOLORTABLE" : .MediumNumDekadsTotalColorTable = value
                    Case "MEDIUMNUMDEKADSDIFFCOLORTABLE" : .MediumNumDekadsDiffColorTable = value
                    Case "LARGENUMDEKADSTOTALCOLORTABLE" : .LargeNumDekadsTotalColorTable = value
                    Case "LARGENUMDEKADSDIFFCOLORTABLE" : .LargeNumDekadsDiffColorTable = value
                End Select
            End With
        Next
        ' The NDVI view shows one dekad at a time: Show runs Show1Dekad_NDVI on the From dekad
        ' and the step buttons move it, in place of OK, which sums the rainfall dataset. Its two
        ' colour tables are set nowhere else, so they are colour ramps of 10 classes.
        If ViewingNDVI Then
            processBatch.wrapper.NDVI17ColorTable = "brown to yellow to green:10"
            processBatch.wrapper.NDVI17diffColorTable = "brown to yellow to green:10"
            chk1dekadOnly.Checked = True
            cmdOK.Visible = False
            btnShow1dekad.Visible = True
            btnPreviousDekad.Visible = True
            btnNextDekad.Visible = True
        End If
    End Sub

End Class
