' Finds up to ten separate dry or wet spells for every grid cell in a stack of dekadal layers
' taken from a water balance dataset, then writes each spell's length and start as BIL rasters and
' opens them in map viewers. CalcDryWetSpells copies the cube into one array per layer and scans
' each cell's layers in ten passes, each of which records at most one run of layers that pass the
' threshold test. Optional per-cell start and end of season grids bound those runs, and runs
' shorter than min_severity are then dropped. The surviving runs are ordered by length
' ("severity") or by start ("date") into ten paired count and start arrays. Each pair is written
' and displayed only if its count array passes a check against zero, and the pair numbered by
' Severity gets a distinct display flag.
Option Strict Off
Option Explicit On

Imports gis = gisfunctions.gisTypes
Imports GeoCLIMv1.IO.MaskIO
Imports System.Math
Imports WindispCS

Partial Module WRSI
    ''' <summary>
    ''' Layer positions in the cube, SOSgrid and EOSgrid share one numbering, offset by 6 from the
    ''' dekad differences measured from firstdekofseason. threshold is compared with &lt;= for
    ''' "dryspell" and &gt;= for "wetspell", matched case-insensitively. start_of_spell is replaced
    ''' with a zeroed array of one byte per cell. SOSgrid and EOSgrid are only read, and passing
    ''' either as Nothing switches that bound off. The function returns True whenever it finishes.
    ''' </summary>
    Public Function CalcDryWetSpells(ByRef awbset As WaterBalanceGridDataSet, ByVal spelltype As String, ByVal firstdekofseason As DekDate, ByVal checkspellFROMdek As DekDate, ByVal checkspellTOdek As DekDate, ByVal threshold As Double, ByVal Severity As Integer, ByVal ShowSeverityOrDate As String, ByVal outputarrangement As String, ByRef start_of_spell() As Byte, ByVal severityImage() As Byte, ByVal outfileprefix As String, ByVal outdir As String, ByRef SOSgrid() As Byte, ByRef EOSgrid() As Byte, ByVal ReferenceHeader As gis.BilHeader, Optional ByVal min_severity As Integer = -1, Optional ByVal MissingValueFrom As Integer = -9999, Optional ByVal MissingValueTo As Integer = -9999, Optional ByVal MissingValueOut As Integer = -9999, Optional ByVal MaxAllowedMissingPercentage As Integer = 50, Optional ByVal writeoutputs As Boolean = True) As Boolean

        'Calculates Dry or Wet Spells as requested

        Dim firstYMK As String
        ' File names are later built by plain string concatenation onto outdir, so a trailing
        ' backslash is added when absent; a folder already ending in one is left unchanged.
        If outdir.EndsWith("\") = False Then outdir = outdir + "\"

        'perform checks
        Dim setstartofseasontomissing As Boolean

        ' A grid passed as Nothing disables its bound entirely: no SOS condition when a spell
        ' starts, and no EOS cut-off either when a spell starts or while it runs.
        Dim SOSgridprovided As Boolean
        Dim EOSgridprovided As Boolean
        If IsNothing(SOSgrid) = True Then
            SOSgridprovided = False
        Else
            SOSgridprovided = True
        End If

        If IsNothing(EOSgrid) = True Then
            EOSgridprovided = False
        Else
            EOSgridprovided = True
        End If


        ' Ten count layers, one per output position, each holding one byte per cell of the
        ' reference grid (ncols*nrows). DekCountNN(ic) receives the length in dekads of the spell
        ' placed at position NN for cell ic; cells with no spell at that position keep 0.
        Dim DekCount01(ReferenceHeader.ncols * ReferenceHeader.nrows - 1) As Byte
        Dim DekCount02(ReferenceHeader.ncols * ReferenceHeader.nrows - 1) As Byte
        Dim DekCount03(ReferenceHeader.ncols * ReferenceHeader.nrows - 1) As Byte
        Dim DekCount04(ReferenceHeader.ncols * ReferenceHeader.nrows - 1) As Byte
        Dim DekCount05(ReferenceHeader.ncols * ReferenceHeader.nrows - 1) As Byte
        Dim DekCount06(ReferenceHeader.ncols * ReferenceHeader.nrows - 1) As Byte
        Dim DekCount07(ReferenceHeader.ncols * ReferenceHeader.nrows - 1) As Byte
        Dim DekCount08(ReferenceHeader.ncols * ReferenceHeader.nrows - 1) As Byte
        Dim DekCount09(ReferenceHeader.ncols * ReferenceHeader.nrows - 1) As Byte
        Dim DekCount10(ReferenceHeader.ncols * ReferenceHeader.nrows - 1) As Byte

        'As Is the case with how we get Starting DEKAD, Number of dekads etc., we populate the start of spell
        'and tot_dek_in_wet_spell with the first spell encountered
        Dim DekStart01(ReferenceHeader.ncols * ReferenceHeader.nrows - 1) As Byte
        ' Start layers paired with the count layers: DekStartNN(ic) holds the start of the same
        ' spell whose length is in DekCountNN(ic), after conversion to output numbering, or 0 when
        ' the position is empty.
        Dim DekStart02(ReferenceHeader.ncols * ReferenceHeader.nrows - 1) As Byte
        Dim DekStart03(ReferenceHeader.ncols * ReferenceHeader.nrows - 1) As Byte
        Dim DekStart04(ReferenceHeader.ncols * ReferenceHeader.nrows - 1) As Byte
        Dim DekStart05(ReferenceHeader.ncols * ReferenceHeader.nrows - 1) As Byte
        Dim DekStart06(ReferenceHeader.ncols * ReferenceHeader.nrows - 1) As Byte
        Dim DekStart07(ReferenceHeader.ncols * ReferenceHeader.nrows - 1) As Byte
        Dim DekStart08(ReferenceHeader.ncols * ReferenceHeader.nrows - 1) As Byte
        Dim DekStart09(ReferenceHeader.ncols * ReferenceHeader.nrows - 1) As Byte
        Dim DekStart10(ReferenceHeader.ncols * ReferenceHeader.nrows - 1) As Byte

        ' Computed once from firstdekofseason and used only when converting recorded spell starts
        ' from layer positions into the values written to the start layers.
        Dim FIRSTDEKYMK As Integer = DateFunctions.YMK2EK(firstdekofseason)
        Dim FirstDEK As Integer

        Dim ntdmrains As Integer
        Dim tot_dek_in_sos_eos As Integer
        Dim tot_dek_in_wet_spell As Integer
        Dim firstdektoloopfrom As Integer
        Dim i, ic As Integer
        Dim dimi As Integer

        ' The +6 turns a dekad difference into a layer position, and the same shift is applied to
        ' the end dekad on the next line and removed again (-6) when starts are converted for
        ' output. Layers before this position are never tested, so no spell can start before
        ' checkspellFROMdek. Example: if Subtract2Dekads returns 4 for FROM, scanning begins at
        ' layer 10.
        firstdektoloopfrom = DateFunctions.Subtract2Dekads(checkspellFROMdek, firstdekofseason) + 6 '+6 coz we donot want to use dek1 and 2 for comparison since previous 3 dek is used
        ' Layer position of checkspellTOdek; it serves only to cap how many layers are scanned per
        ' cell, so spells never extend past it.
        tot_dek_in_sos_eos = DateFunctions.Subtract2Dekads(checkspellTOdek, firstdekofseason) + 6
        tot_dek_in_wet_spell = firstdektoloopfrom


        'Declare and define here so that we can receive the start of spells info from AWB
        ntdmrains = awbset.ppt_cube.GetUpperBound(1)

        ' ntdmrains is the upper bound of the cube's second dimension, so layers are addressed
        ' 1..ntdmrains and layer 0 is never read. With no layer beyond 0 the whole calculation is
        ' skipped: start_of_spell stays as passed and every count and start array stays zero.
        If ntdmrains > 0 Then

            ' start_of_spell is replaced (ByRef) with a fresh zero-filled array of one byte per
            ' reference cell. Its upper bound drives the per-cell loop below, so the reference
            ' header's size, not the cube's, sets how many cells are processed.
            ReDim start_of_spell(ReferenceHeader.ncols * ReferenceHeader.nrows - 1)

            'SOS Info
            Dim SOSdekcode(ReferenceHeader.ncols * ReferenceHeader.nrows - 1) As Short

            'Read arrays in cubes into jagged arrays
            Dim floatarrays(ntdmrains) As gisfunctions.ImageAlgebraFunctions.floatarrays
            ReDim floatarrays(ntdmrains)

            Dim arraylen As Integer
            ' Cells per layer, taken from the cube's first dimension. Cells are later indexed up
            ' to start_of_spell's bound, which comes from ReferenceHeader, so this count has to be
            ' at least ncols*nrows.
            arraylen = awbset.ppt_cube.GetUpperBound(0) + 1

            ic = 1
            ' Copies the two-dimensional cube into one flat array per layer, so inner loops read
            ' floatarrays(layer).arr(cell). Slot 0 is left unallocated, matching the 1-based layer
            ' loops.
            For ic = 1 To ntdmrains
                ReDim floatarrays(ic).arr(arraylen - 1)
                For i = 0 To arraylen - 1
                    floatarrays(ic).arr(i) = awbset.ppt_cube(i, ic)
                Next i
            Next ic

            'Sometimes the PPT cubes may not yet be fully available. Reconfigure number of available dekade to ntdmrains
            If tot_dek_in_sos_eos < (ntdmrains) Then ntdmrains = tot_dek_in_sos_eos

            'SOS calculations
            Dim minimum_number_wetdeks As Integer
            minimum_number_wetdeks = CInt(Math.Round((100 - MaxAllowedMissingPercentage) * ntdmrains / 100, 0, MidpointRounding.AwayFromZero))

            ' Ten slots per cell, one per scanning pass. CDC(k) is the length in layers of the
            ' spell found in pass k, SOS(k) is its starting layer position, and ranks(k) is its
            ' output position. A pass that finds nothing leaves 0 in CDC and SOS.
            Dim CDC(9) As Integer
            Dim SOS(9) As Integer
            Dim ranks(9) As Integer

            Dim SOSstring As String
            Dim spellcheckstring() As Short

            Dim boolcheck As Boolean
            Dim q As Integer
            Dim reccount As Integer
            Dim reccheck As Boolean
            Dim inspell As Boolean
            Dim wetdekcounter As Integer
            ' Holds the last layer of the most recent spell found for the current cell. A new
            ' spell may start only at a later layer, which keeps the ten passes from finding the
            ' same spell again.
            Dim the_most_recent_start_of_dry_spell As Integer = 0
            Dim allzero As Boolean
            Dim FIRSTDEKYMKWETSPELL As Integer

            Dim nwetdeks As Integer
            Dim firstdekcheck As Boolean
            Dim fastest_SOS As Integer
            Dim orderArr() As Integer
            Dim rankArr() As Integer
            Dim boolcheckwetspell As Boolean
            Dim r As Integer
            Dim r2 As Integer
            Dim occurrences As Integer
            Dim comb() As Integer
            Dim r3 As Integer

            ' Per-cell loop. The ReDim statements reset CDC, SOS and ranks to zero for each cell,
            ' so no result carries over from the previous cell.
            For ic = 0 To start_of_spell.GetUpperBound(0)
                ReDim CDC(9)
                ReDim SOS(9)
                ReDim ranks(9)
                ReDim spellcheckstring(ntdmrains)

                inspell = False
                the_most_recent_start_of_dry_spell = 0
                reccount = 0

                ' Ten passes per cell (reccount 0..9), each scanning the window from left to right
                ' and recording at most one spell in slot reccount. Each pass starts only after
                ' the previous spell's last layer, so the slots fill with non-overlapping spells
                ' in order of start, and the passes after the last spell found leave their slots
                ' at zero.
                Do
                    'Set the available dekade
                    allzero = True
                    ' Missing-data test: any layer value within MissingValueFrom..MissingValueTo
                    ' marks the cell incomplete. With both bounds at the default -9999, only an
                    ' exact -9999 counts as missing. The test covers every layer 1..ntdmrains, not
                    ' only the window, and an incomplete cell is skipped in all ten passes, so its
                    ' slots stay empty.
                    For i = 1 To ntdmrains
                        If floatarrays(i).arr(ic) >= MissingValueFrom And floatarrays(i).arr(ic) <= MissingValueTo Then
                            allzero = False
                            Exit For
                        End If
                        spellcheckstring(i) = CShort(floatarrays(i).arr(ic))
                    Next i

                    'Search for longest sequence of wetdeks in the available dekade
                    inspell = False


                    ' Only cells with no missing layer are scanned. i still counts from 1, so
                    ' positions stay absolute within the cube and match the SOSgrid and EOSgrid
                    ' values they are compared with.
                    If allzero = True Then
                        For i = 1 To ntdmrains
                            If i >= firstdektoloopfrom Then
                                ' While a spell runs, the first layer that fails the test ends it,
                                ' and Exit For ends the pass, so one pass never yields two spells.
                                ' The SOS bound is checked only when a spell starts, and a
                                ' running spell ends at the cell's nonzero EOSgrid value.
                                If inspell = True Then
                                    'check for minimum severity
                                    If spelltype.ToLower = "dryspell" Then
                                        If floatarrays(i).arr(ic) <= threshold Then boolcheck = True Else boolcheck = False
                                    ElseIf spelltype.ToLower = "wetspell" Then
                                        If floatarrays(i).arr(ic) >= threshold Then boolcheck = True Else boolcheck = False
                                    End If

                                    ' Example: with EOSgrid(ic)=20 and every layer passing the
                                    ' threshold, a spell that starts at layer 17 is cut after
                                    ' layer 20 with CDC 4, and the pass ends there.
                                    If EOSgridprovided = True Then
                                        If EOSgrid(ic) <> 0 And i > EOSgrid(ic) Then boolcheck = False
                                    End If

                                    If boolcheck = True Then
                                        ' This branch is taken only when min_severity equals
                                        ' exactly 1234321234. It counts how many layers from i
                                        ' onward, over the next min_severity positions and clipped
                                        ' at ntdmrains, pass the threshold test, and keeps the
                                        ' spell running only if that count reaches min_severity.
                                        ' For every other min_severity value, a qualifying layer
                                        ' simply adds one to the length.
                                        If min_severity = 1234321234 Then
                                            wetdekcounter = 0
                                            For r = 0 To min_severity - 1
                                                If i + r <= ntdmrains Then
                                                    If spelltype.ToLower = "dryspell" Then
                                                        If floatarrays(i + r).arr(ic) <= threshold Then boolcheck = True Else boolcheck = False
                                                    ElseIf spelltype.ToLower = "wetspell" Then
                                                        If floatarrays(i + r).arr(ic) >= threshold Then boolcheck = True Else boolcheck = False
                                                    End If
                                                    If boolcheck = True Then wetdekcounter += 1
                                                End If
                                            Next r

                                            If wetdekcounter >= min_severity Then
                                                inspell = True
                                                CDC(reccount) += 1
                                            Else
                                                inspell = False
                                            End If
                                        Else
                                            ' Ordinary case: the layer qualifies, so the length of
                                            ' the current slot's spell grows by one and the spell
                                            ' stays open for the next layer.
                                            CDC(reccount) += 1
                                            inspell = True
                                        End If
                                    Else
                                        inspell = False
                                        Exit For
                                    End If
                                Else
                                    'check for minimum severity
                                    If SOSGridProvided = True And EOSGridProvided = True Then
                                        ' Start test when both grids are given. A start needs the
                                        ' threshold test to pass and the layer to lie within
                                        ' SOSgrid(ic)..EOSgrid(ic), both ends included. SOSgrid
                                        ' values 0 and 60 block any start in the cell. Example:
                                        ' SOSgrid 12 and EOSgrid 24 allow starts only at layers 12
                                        ' to 24.
                                        If EOSgrid(ic) <> 0 Then
                                            If SOSgrid(ic) <> 60 And SOSgrid(ic) <> 0 Then
                                                If spelltype.ToLower = "dryspell" Then
                                                    If floatarrays(i).arr(ic) <= threshold And i >= SOSgrid(ic) And i <= EOSgrid(ic) Then boolcheck = True Else boolcheck = False
                                                ElseIf spelltype.ToLower = "wetspell" Then
                                                    If floatarrays(i).arr(ic) >= threshold And i >= SOSgrid(ic) And i <= EOSgrid(ic) Then boolcheck = True Else boolcheck = False
                                                End If
                                            Else
                                                boolcheck = False
                                            End If
                                        Else
                                            ' EOSgrid(ic) is 0 here, so only the lower bound
                                            ' applies: starts are allowed at layers >=
                                            ' SOSgrid(ic), and none at all when SOSgrid is 0 or
                                            ' 60.
                                            If SOSgrid(ic) <> 60 And SOSgrid(ic) <> 0 Then
                                                If spelltype.ToLower = "dryspell" Then
                                                    If floatarrays(i).arr(ic) <= threshold And i >= SOSgrid(ic) Then boolcheck = True Else boolcheck = False
                                                ElseIf spelltype.ToLower = "wetspell" Then
                                                    If floatarrays(i).arr(ic) >= threshold And i >= SOSgrid(ic) Then boolcheck = True Else boolcheck = False
                                                End If
                                            Else
                                                boolcheck = False
                                            End If
                                        End If
                                    ElseIf SOSGridProvided = True Then
                                        ' Only an SOS grid is given: the same lower-bound rule
                                        ' applies, with 0 and 60 blocking every start for the
                                        ' cell.
                                        If SOSgrid(ic) <> 60 And SOSgrid(ic) <> 0 Then
                                            If spelltype.ToLower = "dryspell" Then
                                                If floatarrays(i).arr(ic) <= threshold And i >= SOSgrid(ic) Then boolcheck = True Else boolcheck = False
                                            ElseIf spelltype.ToLower = "wetspell" Then
                                                If floatarrays(i).arr(ic) >= threshold And i >= SOSgrid(ic) Then boolcheck = True Else boolcheck = False
                                            End If
                                        Else
                                            boolcheck = False
                                        End If
                                    ElseIf EOSGridProvided = True Then
                                        ' Only an EOS grid is given: a nonzero value caps start
                                        ' layers at EOSgrid(ic), and a value of 0 leaves the plain
                                        ' threshold test.
                                        If EOSgrid(ic) <> 0 Then
                                            If spelltype.ToLower = "dryspell" Then
                                                If floatarrays(i).arr(ic) <= threshold And i <= EOSgrid(ic) Then boolcheck = True Else boolcheck = False
                                            ElseIf spelltype.ToLower = "wetspell" Then
                                                If floatarrays(i).arr(ic) >= threshold And i <= EOSgrid(ic) Then boolcheck = True Else boolcheck = False
                                            End If
                                        Else
                                            If spelltype.ToLower = "dryspell" Then
                                                If floatarrays(i).arr(ic) <= threshold Then boolcheck = True Else boolcheck = False
                                            ElseIf spelltype.ToLower = "wetspell" Then
                                                If floatarrays(i).arr(ic) >= threshold Then boolcheck = True Else boolcheck = False
                                            End If
                                        End If
                                    Else
                                        ' No grids are given: a start needs only the threshold
                                        ' test.
                                        If spelltype.ToLower = "dryspell" Then
                                            If floatarrays(i).arr(ic) <= threshold Then boolcheck = True Else boolcheck = False
                                        ElseIf spelltype.ToLower = "wetspell" Then
                                            If floatarrays(i).arr(ic) >= threshold Then boolcheck = True Else boolcheck = False
                                        End If
                                    End If

                                    ' A start must also lie after the last layer of the spell
                                    ' found by the previous pass. On the first pass that limit is
                                    ' 0, so any layer in the window can start a spell. Example: if
                                    ' pass 0 found layers 9 to 11, the limit is 11 and pass 1 can
                                    ' start no earlier than layer 12.
                                    If boolcheck = True And i > the_most_recent_start_of_dry_spell Then
                                        ' Same exact-value look-ahead as in the continuation
                                        ' branch, here deciding whether a spell may start at i.
                                        ' When the look-ahead fails, scanning simply moves on to
                                        ' the next layer in the same pass.
                                        If min_severity = 1234321234 Then
                                            wetdekcounter = 0
                                            For r2 = 0 To min_severity - 1
                                                If i + r2 <= ntdmrains Then
                                                    If spelltype.ToLower = "dryspell" Then
                                                        If floatarrays(i + r2).arr(ic) <= threshold Then boolcheck = True Else boolcheck = False
                                                    ElseIf spelltype.ToLower = "wetspell" Then
                                                        If floatarrays(i + r2).arr(ic) >= threshold Then boolcheck = True Else boolcheck = False
                                                    End If
                                                    If boolcheck = True Then wetdekcounter += 1
                                                End If
                                            Next r2

                                            If wetdekcounter >= min_severity Then
                                                inspell = True
                                                CDC(reccount) += 1
                                                SOS(reccount) = i
                                            Else
                                                inspell = False
                                            End If
                                        Else
                                            ' Start recorded: slot reccount gets length 1 and
                                            ' start position i, and the following layers go
                                            ' through the continuation branch above.
                                            inspell = True
                                            CDC(reccount) += 1
                                            SOS(reccount) = i
                                        End If
                                    Else
                                        inspell = False
                                    End If
                                End If
                            End If
                        Next i
                    End If

                    ' After each pass, the last layer of the spell just found (start + length - 1)
                    ' becomes the new lower limit for starts. Example: SOS 15 and CDC 4 give 18. A
                    ' pass that found nothing has SOS 0, so the limit stays unchanged and every
                    ' later pass repeats the same empty search.
                    If SOS(reccount) > the_most_recent_start_of_dry_spell Then the_most_recent_start_of_dry_spell = SOS(reccount) + CDC(reccount) - 1

                    reccount = reccount + 1

                Loop Until reccount = 10

                Dim halfmin_severity As Integer
                ' After all passes, any slot shorter than min_severity is cleared, both length and
                ' start; the default -1 keeps every spell. Example: min_severity 3 clears a
                ' 2-dekad spell but keeps a 3-dekad one. Cleared slots can sit between kept ones.
                ' The slots are then placed into output pairs only when outputarrangement is
                ' exactly "severity" or "date"; any other value leaves the cell's outputs at 0.
                If min_severity <> -1 Then
                    halfmin_severity = CInt(min_severity / 2)
                    For r3 = 0 To 9
                        If CDC(r3) < min_severity Then
                            CDC(r3) = 0
                            SOS(r3) = 0
                        End If
                    Next
                End If

                'ORDER FROM LONGEST TO SHORTEST
                If outputarrangement = "severity" Then
                    'ORDER FROM LONGEST TO SHORTEST
                    For i = 0 To 9
                        ' Each slot's CDC is ranked against all ten CDC values, with
                        ' MissingValueOut passed through, and the result is flipped with 11 -
                        ' rank, so a rank of 1 becomes 10 and a rank of 10 becomes 1. Empty slots
                        ' all share CDC 0 and so end up tied with one another.
                        ranks(i) = gisfunctions.ImageGlobalStatistics.Rank(cdc, cdc(i), MissingValueOut)
                        ranks(i) = (11 - ranks(i))
                    Next

                    ' Tie resolution among spells of equal rank: for each slot z, comb(0) takes z
                    ' and comb(1..occurrences) takes the other slots with the same rank. Groups of
                    ' empty slots (CDC 0) are left tied here and are separated by the loop further
                    ' down.
                    For z = 9 To 0 Step -1
                        occurrences = 0
                        For y = 9 To 0 Step -1
                            If z <> y Then
                                If ranks(z) = ranks(y) Then
                                    occurrences += 1
                                    ReDim Preserve comb(occurrences)
                                    comb(0) = z
                                    comb(occurrences) = y
                                End If
                            End If
                        Next

                        If occurrences > 0 Then
                            ' The start positions of the tied spells are ranked among themselves.
                            ' A group rank r is reversed to n+1-r for a group of n = occurrences+1
                            ' spells, then reduced by 1 and subtracted from the shared rank.
                            ' Example: three spells tied at rank 8 with group ranks 1, 2 and 3
                            ' become 3, 2 and 1, and end at ranks 6, 7 and 8.
                            If cdc(comb(0)) <> 0 Then
                                'find longest sos / find fastest SOS among tied spells
                                Dim thesos As Integer
                                ReDim orderArr(occurrences)
                                ReDim rankArr(occurrences)
                                For i = 0 To occurrences
                                    orderArr(i) = SOS(comb(i))
                                Next i
                                'RANK THEM: if sos dek1=1 and dek36 =36 then dek1 will be ranked higher
                                For i = 0 To occurrences
                                    rankArr(i) = gisfunctions.ImageGlobalStatistics.Rank(orderArr, orderArr(i), MissingValueOut)
                                Next

                                For i = 0 To rankArr.GetUpperBound(0)
                                    'reverse the rank: assign highest rank to small sos
                                    rankArr(i) = rankArr.GetUpperBound(0) + 2 - rankArr(i)
                                Next

                                For i = 0 To occurrences
                                    'reassign the rank value
                                    ranks(comb(i)) = ranks(comb(i)) - (rankArr(i) - 1)
                                Next
                            End If
                        End If
                    Next

                    'reject those combination that still returns true:
                    boolcheck = True
                    Dim boolcheckfastestSOS As Boolean
                    ' Repeats until all ten ranks are distinct. Each sweep takes each slot y in
                    ' turn, finds the first other slot z (scanning down from 9) with the same
                    ' rank, and lowers that slot's rank by one. A full pairwise check then decides
                    ' whether another sweep is needed. Lowering one rank can create a new tie
                    ' further down, which a later sweep resolves.
                    Do
                        fastest_SOS = -1
                        For y = 9 To 0 Step -1
                            boolcheck = True
                            For z = 9 To 0 Step -1
                                If y <> z Then
                                    If ranks(y) = ranks(z) Then
                                        ranks(z) = ranks(z) - 1
                                        boolcheck = False
                                        Exit For
                                    End If
                                End If
                            Next
                            If boolcheck = True And y = 0 Then Exit For
                        Next

                        boolcheck = True 'reset
                        ' Pairwise check over all 45 pairs of slots; a single match is enough to
                        ' run another sweep.
                        For y = 0 To 8
                            For z = y + 1 To 9
                                If ranks(y) = ranks(z) Then
                                    boolcheck = False
                                    Exit For
                                End If
                            Next
                            If boolcheck = False Then Exit For
                        Next
                    Loop While boolcheck = False

                    ' Converts the start positions of real spells for output: add FIRSTDEKYMK,
                    ' remove the 6-layer offset, and wrap once when the result passes 36. Example:
                    ' FIRSTDEKYMK 28 and position 16 give 38, stored as 2; position 10 gives 32.
                    ' Empty slots keep SOS 0.
                    For i = 0 To 9
                        If cdc(i) <> 0 Then
                            SOS(i) = SOS(i) + FIRSTDEKYMK
                            SOS(i) = SOS(i) - 6
                            'WHAT IF SOS = 36 - 6 => 30, however when it reaches the end of year 36, it is END of year: so we add 6 days to jump from 30 to 31
                            If SOS(i) > 36 Then SOS(i) = SOS(i) - 36 'coz then this will be the first SOS of the next year
                        End If
                        ' Ranks are shifted to start at 0 so they match the Case labels below. A
                        ' final rank outside 1..10 matches no Case, and that slot is then written
                        ' to no output pair.
                        ranks(i) = ranks(i) - 1
                    Next

                    ' Copies each slot's length and start into the output pair chosen by its final
                    ' rank, narrowing Integer to Byte implicitly under Option Strict Off. Any
                    ' output pair that no slot maps to keeps 0 for this cell.
                    For i = 0 To 9
                        Select Case ranks(i)
                            Case 0
                                DekCount01(ic) = CDC(i)
                                DekStart01(ic) = SOS(i)
                            Case 1
                                DekCount02(ic) = CDC(i)
                                DekStart02(ic) = SOS(i)
                            Case 2
                                DekCount03(ic) = CDC(i)
                                DekStart03(ic) = SOS(i)
                            Case 3
                                DekCount04(ic) = CDC(i)
                                DekStart04(ic) = SOS(i)
                            Case 4
                                DekCount05(ic) = CDC(i)
                                DekStart05(ic) = SOS(i)
                            Case 5
                                DekCount06(ic) = CDC(i)
                                DekStart06(ic) = SOS(i)
                            Case 6
                                DekCount07(ic) = CDC(i)
                                DekStart07(ic) = SOS(i)
                            Case 7
                                DekCount08(ic) = CDC(i)
                                DekStart08(ic) = SOS(i)
                            Case 8
                                DekCount09(ic) = CDC(i)
                                DekStart09(ic) = SOS(i)
                            Case 9
                                DekCount10(ic) = CDC(i)
                                DekStart10(ic) = SOS(i)
                        End Select
                    Next

                    'ORDER BY SOS: start with SOS 1
                ElseIf outputarrangement = "date" Then
                    'Here we consider that dekads with equal SOS have similar dekad counts
                    Dim original_index(9) As Byte
                    ' Empty slots (SOS 0, including slots cleared by min_severity) are set to 255
                    ' so they rank apart from real starts. Real starts never tie, because each
                    ' pass starts only after the previous spell ended, so ties arise only among
                    ' the empty slots.
                    For i = 0 To 9
                        If SOS(i) = 0 Then
                            SOS(i) = 255
                        End If
                    Next i

                    For i = 0 To 9
                        ' The 0-based position of each slot among the ten SOS values, as given by
                        ' Rank, selects which output pair receives that slot. The result must fit
                        ' in a Byte.
                        original_index(i) = CByte(gisfunctions.ImageGlobalStatistics.Rank(SOS, SOS(i), MissingValueOut) - 1)
                    Next i

                    ' Same conversion to output numbering as in the severity branch. Slots holding
                    ' 255 always have CDC 0, so they are skipped here and keep their marker.
                    For i = 0 To 9
                        If CDC(i) <> 0 Then
                            SOS(i) = SOS(i) + FIRSTDEKYMK
                            SOS(i) = SOS(i) - 6
                            'WHAT IF SOS = 36 - 6 => 30, however when it reaches the end of year 36, it is END of year: so we add 6 days to jump from 30 to 31
                            If SOS(i) > 36 Then SOS(i) = SOS(i) - 36 'coz then this will be the first SOS of the next year
                        End If
                    Next i

                    ' 255 marks an empty slot: it is restored to 0 and not written, so output
                    ' pairs beyond the number of real spells stay 0 for this cell.
                    For i = 0 To 9
                        If SOS(i) = 255 Then
                            SOS(i) = 0
                        Else
                            Select Case original_index(i)
                                Case 0
                                    DekCount01(ic) = CDC(i)
                                    DekStart01(ic) = SOS(i)
                                Case 1
                                    DekCount02(ic) = CDC(i)
                                    DekStart02(ic) = SOS(i)
                                Case 2
                                    DekCount03(ic) = CDC(i)
                                    DekStart03(ic) = SOS(i)
                                Case 3
                                    DekCount04(ic) = CDC(i)
                                    DekStart04(ic) = SOS(i)
                                Case 4
                                    DekCount05(ic) = CDC(i)
                                    DekStart05(ic) = SOS(i)
                                Case 5
                                    DekCount06(ic) = CDC(i)
                                    DekStart06(ic) = SOS(i)
                                Case 6
                                    DekCount07(ic) = CDC(i)
                                    DekStart07(ic) = SOS(i)
                                Case 7
                                    DekCount08(ic) = CDC(i)
                                    DekStart08(ic) = SOS(i)
                                Case 8
                                    DekCount09(ic) = CDC(i)
                                    DekStart09(ic) = SOS(i)
                                Case 9
                                    DekCount10(ic) = CDC(i)
                                    DekStart10(ic) = SOS(i)
                            End Select
                        End If
                    Next i
                End If
            Next ic
        End If

        'Write the output array
        If writeoutputs = True Then
            ' When writeoutputs is False, nothing is written or shown, and the computed layers are
            ' discarded when the function returns. Otherwise this header, with byteorder set to
            ' "I", is passed for every one of the up to twenty files written below.
            Dim refzeroErr As gis.BilHeader = ReferenceHeader
            refzeroErr.byteorder = "I"
            Dim filenamestring As String = Nothing

            'DRYSPELL ARRAY
            If gisfunctions.ImageAlgebraFunctions.HasDifferentValues(DekCount01, 0) = True Then
                ' File names use the drydek_ prefix for both spell types and carry the year of
                ' firstdekofseason, so runs with the same outdir, outfileprefix and year write to
                ' the same paths whatever the spelltype. Pair 01 is written only when DekCount01
                ' passes the HasDifferentValues check against 0; the start layer is not checked.
                Dim drydek_cnt01_file As String = outdir + outfileprefix + "drydek_cnt01_" + CStr(firstdekofseason.Year) + ".bil"
                Dim drydek_start01_file As String = outdir + outfileprefix + "drydek_start01_" + CStr(firstdekofseason.Year) + ".bil"

                ' Count and start layers are written as separate BIL files before any viewer
                ' opens, because the display calls below load them by these paths.
                gisfunctions.MapIO.writeArrayToBilFile(drydek_cnt01_file, DekCount01, refzeroErr)
                gisfunctions.MapIO.writeArrayToBilFile(drydek_start01_file, DekStart01, refzeroErr)
                'NOW DISPLAY THE IMAGES

                'START 01
                filenamestring = ProgramApplicationDataDirectory + "\colors\COUNT_LOW.CLR"
                ' The count map always uses the COUNT_LOW color table from the application data
                ' folder, while the start map's color table is chosen from the values held in
                ' DekStart01.
                Dim dek01colortable As String = GetAppropriateDatesColorTable(DekStart01)
                ' Two new viewer forms per pair: one shows the counts and the other shows the
                ' starts.
                Dim dekadsfreemapgraphic01 As New frmSpatialDataViewer
                Dim datesfreemapgraphic01 As New frmSpatialDataViewer
                ' Severity picks which pair is shown differently. For that pair, the first Boolean
                ' after the region set is True for the map named by ShowSeverityOrDate ("severity"
                ' for counts, "date" for starts), and that map is opened second. If
                ' ShowSeverityOrDate is neither string, the selected pair is written but not
                ' displayed.
                If Severity = 1 Then
                    If ShowSeverityOrDate = "severity" Then
                        GraphicFuncsFree.DisplayFreeMapGraphic(datesfreemapgraphic01, drydek_start01_file,
                                              dek01colortable,
                                              awbset.aRegionSet,
                                              False, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                        GraphicFuncsFree.DisplayFreeMapGraphic(dekadsfreemapgraphic01, drydek_cnt01_file,
                                              filenamestring,
                                              awbset.aRegionSet,
                                              True, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                    ElseIf ShowSeverityOrDate = "date" Then
                        GraphicFuncsFree.DisplayFreeMapGraphic(dekadsfreemapgraphic01, drydek_cnt01_file,
                                              filenamestring,
                                              awbset.aRegionSet,
                                              False, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                        GraphicFuncsFree.DisplayFreeMapGraphic(datesfreemapgraphic01, drydek_start01_file,
                                              dek01colortable,
                                              awbset.aRegionSet,
                                              True, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                    End If
                Else
                    ' Every pair not selected by Severity opens counts first, then starts, both
                    ' with that Boolean set to False.
                    GraphicFuncsFree.DisplayFreeMapGraphic(dekadsfreemapgraphic01, drydek_cnt01_file,
                                      filenamestring,
                                      awbset.aRegionSet,
                                      False, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                    GraphicFuncsFree.DisplayFreeMapGraphic(datesfreemapgraphic01, drydek_start01_file,
                                          dek01colortable,
                                          awbset.aRegionSet,
                                          False, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                End If
            End If

            ' Pair 02 follows the same steps as pair 01: files named with 02, written only if
            ' DekCount02 passes the check against 0, and given the distinct display when Severity
            ' is 2.
            If gisfunctions.ImageAlgebraFunctions.HasDifferentValues(DekCount02, 0) = True Then
                Dim drydek_cnt02_file As String = outdir + outfileprefix + "drydek_cnt02_" + CStr(firstdekofseason.Year) + ".bil"
                Dim drydek_start02_file As String = outdir + outfileprefix + "drydek_start02_" + CStr(firstdekofseason.Year) + ".bil"

                gisfunctions.MapIO.writeArrayToBilFile(drydek_cnt02_file, DekCount02, refzeroErr)
                gisfunctions.MapIO.writeArrayToBilFile(drydek_start02_file, DekStart02, refzeroErr)
                'NOW DISPLAY THE IMAGES

                'START 02
                filenamestring = ProgramApplicationDataDirectory + "\colors\COUNT_LOW.CLR"
                ' The start map's color table is chosen separately for each pair, from that pair's
                ' own start values.
                Dim dek02colortable As String = GetAppropriateDatesColorTable(DekStart02)
                Dim dekadsfreemapgraphic02 As New frmSpatialDataViewer
                Dim datesfreemapgraphic02 As New frmSpatialDataViewer
                If Severity = 2 Then
                    If ShowSeverityOrDate = "severity" Then
                        GraphicFuncsFree.DisplayFreeMapGraphic(datesfreemapgraphic02, drydek_start02_file,
                                              dek02colortable,
                                              awbset.aRegionSet,
                                              False, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                        GraphicFuncsFree.DisplayFreeMapGraphic(dekadsfreemapgraphic02, drydek_cnt02_file,
                                              filenamestring,
                                              awbset.aRegionSet,
                                              True, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                    ElseIf ShowSeverityOrDate = "date" Then
                        GraphicFuncsFree.DisplayFreeMapGraphic(dekadsfreemapgraphic02, drydek_cnt02_file,
                                              filenamestring,
                                              awbset.aRegionSet,
                                              False, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                        GraphicFuncsFree.DisplayFreeMapGraphic(datesfreemapgraphic02, drydek_start02_file,
                                              dek02colortable,
                                              awbset.aRegionSet,
                                              True, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                    End If
                Else
                    GraphicFuncsFree.DisplayFreeMapGraphic(dekadsfreemapgraphic02, drydek_cnt02_file,
                                  filenamestring,
                                  awbset.aRegionSet,
                                  False, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                    GraphicFuncsFree.DisplayFreeMapGraphic(datesfreemapgraphic02, drydek_start02_file,
                                      dek02colortable,
                                      awbset.aRegionSet,
                                      False, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                End If
            End If

            ' Pair 03: written and shown only when DekCount03 passes the check against 0, and it
            ' receives the slot whose final position is 2 in whichever arrangement was used.
            If gisfunctions.ImageAlgebraFunctions.HasDifferentValues(DekCount03, 0) = True Then
                Dim drydek_cnt03_file As String = outdir + outfileprefix + "drydek_cnt03_" + CStr(firstdekofseason.Year) + ".bil"
                Dim drydek_start03_file As String = outdir + outfileprefix + "drydek_start03_" + CStr(firstdekofseason.Year) + ".bil"

                gisfunctions.MapIO.writeArrayToBilFile(drydek_cnt03_file, DekCount03, refzeroErr)
                gisfunctions.MapIO.writeArrayToBilFile(drydek_start03_file, DekStart03, refzeroErr)
                'NOW DISPLAY THE IMAGES

                'START 03
                filenamestring = ProgramApplicationDataDirectory + "\colors\COUNT_LOW.CLR"
                Dim dek03colortable As String = GetAppropriateDatesColorTable(DekStart03)
                Dim dekadsfreemapgraphic03 As New frmSpatialDataViewer
                Dim datesfreemapgraphic03 As New frmSpatialDataViewer
                ' Severity 3 selects this pair for the distinct display; the same test on the
                ' other pairs means at most one pair is treated this way.
                If Severity = 3 Then
                    If ShowSeverityOrDate = "severity" Then
                        GraphicFuncsFree.DisplayFreeMapGraphic(datesfreemapgraphic03, drydek_start03_file,
                              dek03colortable,
                              awbset.aRegionSet,
                              False, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                        GraphicFuncsFree.DisplayFreeMapGraphic(dekadsfreemapgraphic03, drydek_cnt03_file,
                              filenamestring,
                              awbset.aRegionSet,
                              True, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                    ElseIf ShowSeverityOrDate = "date" Then
                        GraphicFuncsFree.DisplayFreeMapGraphic(dekadsfreemapgraphic03, drydek_cnt03_file,
                                              filenamestring,
                                              awbset.aRegionSet,
                                              False, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                        GraphicFuncsFree.DisplayFreeMapGraphic(datesfreemapgraphic03, drydek_start03_file,
                                              dek03colortable,
                                              awbset.aRegionSet,
                                              True, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                    End If
                Else
                    GraphicFuncsFree.DisplayFreeMapGraphic(dekadsfreemapgraphic03, drydek_cnt03_file,
                              filenamestring,
                              awbset.aRegionSet,
                              False, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                    GraphicFuncsFree.DisplayFreeMapGraphic(datesfreemapgraphic03, drydek_start03_file,
                              dek03colortable,
                              awbset.aRegionSet,
                              False, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                End If
            End If

            ' Pair 04 follows the same rules as pair 01, with its own file names and viewer forms,
            ' and is skipped entirely when its count layer fails the check against 0.
            If gisfunctions.ImageAlgebraFunctions.HasDifferentValues(DekCount04, 0) = True Then
                Dim drydek_cnt04_file As String = outdir + outfileprefix + "drydek_cnt04_" + CStr(firstdekofseason.Year) + ".bil"
                Dim drydek_start04_file As String = outdir + outfileprefix + "drydek_start04_" + CStr(firstdekofseason.Year) + ".bil"

                gisfunctions.MapIO.writeArrayToBilFile(drydek_cnt04_file, DekCount04, refzeroErr)
                gisfunctions.MapIO.writeArrayToBilFile(drydek_start04_file, DekStart04, refzeroErr)
                'NOW DISPLAY THE IMAGES

                'START 04
                filenamestring = ProgramApplicationDataDirectory + "\colors\COUNT_LOW.CLR"
                Dim dek04colortable As String = GetAppropriateDatesColorTable(DekStart04)
                Dim dekadsfreemapgraphic04 As New frmSpatialDataViewer
                Dim datesfreemapgraphic04 As New frmSpatialDataViewer
                ' With Severity 4 the map named by ShowSeverityOrDate is opened last and flagged
                ' True; the other map of this pair is opened first with False.
                If Severity = 4 Then
                    If ShowSeverityOrDate = "severity" Then
                        GraphicFuncsFree.DisplayFreeMapGraphic(datesfreemapgraphic04, drydek_start04_file,
                              dek04colortable,
                              awbset.aRegionSet,
                              False, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                        GraphicFuncsFree.DisplayFreeMapGraphic(dekadsfreemapgraphic04, drydek_cnt04_file,
                              filenamestring,
                              awbset.aRegionSet,
                              True, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                    ElseIf ShowSeverityOrDate = "date" Then
                        GraphicFuncsFree.DisplayFreeMapGraphic(dekadsfreemapgraphic04, drydek_cnt04_file,
                                              filenamestring,
                                              awbset.aRegionSet,
                                              False, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                        GraphicFuncsFree.DisplayFreeMapGraphic(datesfreemapgraphic04, drydek_start04_file,
                                              dek04colortable,
                                              awbset.aRegionSet,
                                              True, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                    End If
                Else
                    GraphicFuncsFree.DisplayFreeMapGraphic(dekadsfreemapgraphic04, drydek_cnt04_file,
                              filenamestring,
                              awbset.aRegionSet,
                              False, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                    GraphicFuncsFree.DisplayFreeMapGraphic(datesfreemapgraphic04, drydek_start04_file,
                              dek04colortable,
                              awbset.aRegionSet,
                              False, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                End If
            End If

            ' Pair 05 holds the fifth output position for each cell. Cells where fewer spells
            ' survived have 0 in both of its layers.
            If gisfunctions.ImageAlgebraFunctions.HasDifferentValues(DekCount05, 0) = True Then
                Dim drydek_cnt05_file As String = outdir + outfileprefix + "drydek_cnt05_" + CStr(firstdekofseason.Year) + ".bil"
                Dim drydek_start05_file As String = outdir + outfileprefix + "drydek_start05_" + CStr(firstdekofseason.Year) + ".bil"

                gisfunctions.MapIO.writeArrayToBilFile(drydek_cnt05_file, DekCount05, refzeroErr)
                gisfunctions.MapIO.writeArrayToBilFile(drydek_start05_file, DekStart05, refzeroErr)
                'NOW DISPLAY THE IMAGES

                'START 05
                filenamestring = ProgramApplicationDataDirectory + "\colors\COUNT_LOW.CLR"
                Dim dek05colortable As String = GetAppropriateDatesColorTable(DekStart05)
                Dim dekadsfreemapgraphic05 As New frmSpatialDataViewer
                Dim datesfreemapgraphic05 As New frmSpatialDataViewer
                ' Severity 5 selects this pair; otherwise both of its maps open with the Boolean
                ' False, counts first.
                If Severity = 5 Then
                    If ShowSeverityOrDate = "severity" Then
                        GraphicFuncsFree.DisplayFreeMapGraphic(datesfreemapgraphic05, drydek_start05_file,
                              dek05colortable,
                              awbset.aRegionSet,
                              False, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                        GraphicFuncsFree.DisplayFreeMapGraphic(dekadsfreemapgraphic05, drydek_cnt05_file,
                              filenamestring,
                              awbset.aRegionSet,
                              True, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                    ElseIf ShowSeverityOrDate = "date" Then
                        GraphicFuncsFree.DisplayFreeMapGraphic(dekadsfreemapgraphic05, drydek_cnt05_file,
                                              filenamestring,
                                              awbset.aRegionSet,
                                              False, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                        GraphicFuncsFree.DisplayFreeMapGraphic(datesfreemapgraphic05, drydek_start05_file,
                                              dek05colortable,
                                              awbset.aRegionSet,
                                              True, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                    End If
                Else
                    GraphicFuncsFree.DisplayFreeMapGraphic(dekadsfreemapgraphic05, drydek_cnt05_file,
                              filenamestring,
                              awbset.aRegionSet,
                              False, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                    GraphicFuncsFree.DisplayFreeMapGraphic(datesfreemapgraphic05, drydek_start05_file,
                              dek05colortable,
                              awbset.aRegionSet,
                              False, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                End If
            End If

            ' Pair 06: the count and start files are written with the shared header before its two
            ' viewers are created.
            If gisfunctions.ImageAlgebraFunctions.HasDifferentValues(DekCount06, 0) = True Then
                Dim drydek_cnt06_file As String = outdir + outfileprefix + "drydek_cnt06_" + CStr(firstdekofseason.Year) + ".bil"
                Dim drydek_start06_file As String = outdir + outfileprefix + "drydek_start06_" + CStr(firstdekofseason.Year) + ".bil"

                gisfunctions.MapIO.writeArrayToBilFile(drydek_cnt06_file, DekCount06, refzeroErr)
                gisfunctions.MapIO.writeArrayToBilFile(drydek_start06_file, DekStart06, refzeroErr)
                'NOW DISPLAY THE IMAGES

                'START 06
                filenamestring = ProgramApplicationDataDirectory + "\colors\COUNT_LOW.CLR"
                Dim dek06colortable As String = GetAppropriateDatesColorTable(DekStart06)
                Dim dekadsfreemapgraphic06 As New frmSpatialDataViewer
                Dim datesfreemapgraphic06 As New frmSpatialDataViewer
                ' Severity 6 selects this pair for the distinct display described for pair 01.
                If Severity = 6 Then
                    If ShowSeverityOrDate = "severity" Then
                        GraphicFuncsFree.DisplayFreeMapGraphic(datesfreemapgraphic06, drydek_start06_file,
                              dek06colortable,
                              awbset.aRegionSet,
                              False, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                        GraphicFuncsFree.DisplayFreeMapGraphic(dekadsfreemapgraphic06, drydek_cnt06_file,
                              filenamestring,
                              awbset.aRegionSet,
                              True, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                    ElseIf ShowSeverityOrDate = "date" Then
                        GraphicFuncsFree.DisplayFreeMapGraphic(dekadsfreemapgraphic06, drydek_cnt06_file,
                                              filenamestring,
                                              awbset.aRegionSet,
                                              False, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                        GraphicFuncsFree.DisplayFreeMapGraphic(datesfreemapgraphic06, drydek_start06_file,
                                              dek06colortable,
                                              awbset.aRegionSet,
                                              True, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                    End If
                Else
                    GraphicFuncsFree.DisplayFreeMapGraphic(dekadsfreemapgraphic06, drydek_cnt06_file,
                              filenamestring,
                              awbset.aRegionSet,
                              False, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                    GraphicFuncsFree.DisplayFreeMapGraphic(datesfreemapgraphic06, drydek_start06_file,
                              dek06colortable,
                              awbset.aRegionSet,
                              False, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                End If
            End If


            ' Pair 07 repeats the write-then-display steps. Its file names differ from the other
            ' pairs only by the number 07.
            If gisfunctions.ImageAlgebraFunctions.HasDifferentValues(DekCount07, 0) = True Then
                Dim drydek_cnt07_file As String = outdir + outfileprefix + "drydek_cnt07_" + CStr(firstdekofseason.Year) + ".bil"
                Dim drydek_start07_file As String = outdir + outfileprefix + "drydek_start07_" + CStr(firstdekofseason.Year) + ".bil"

                gisfunctions.MapIO.writeArrayToBilFile(drydek_cnt07_file, DekCount07, refzeroErr)
                gisfunctions.MapIO.writeArrayToBilFile(drydek_start07_file, DekStart07, refzeroErr)
                'NOW DISPLAY THE IMAGES

                'START 07
                filenamestring = ProgramApplicationDataDirectory + "\colors\COUNT_LOW.CLR"
                Dim dek07colortable As String = GetAppropriateDatesColorTable(DekStart07)
                Dim dekadsfreemapgraphic07 As New frmSpatialDataViewer
                Dim datesfreemapgraphic07 As New frmSpatialDataViewer
                ' Severity 7 gives this pair the True flag on the map chosen by
                ' ShowSeverityOrDate.
                If Severity = 7 Then
                    If ShowSeverityOrDate = "severity" Then
                        GraphicFuncsFree.DisplayFreeMapGraphic(datesfreemapgraphic07, drydek_start07_file,
                              dek07colortable,
                              awbset.aRegionSet,
                              False, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                        GraphicFuncsFree.DisplayFreeMapGraphic(dekadsfreemapgraphic07, drydek_cnt07_file,
                              filenamestring,
                              awbset.aRegionSet,
                              True, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                    ElseIf ShowSeverityOrDate = "date" Then
                        GraphicFuncsFree.DisplayFreeMapGraphic(dekadsfreemapgraphic07, drydek_cnt07_file,
                                              filenamestring,
                                              awbset.aRegionSet,
                                              False, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                        GraphicFuncsFree.DisplayFreeMapGraphic(datesfreemapgraphic07, drydek_start07_file,
                                              dek07colortable,
                                              awbset.aRegionSet,
                                              True, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                    End If
                Else
                    GraphicFuncsFree.DisplayFreeMapGraphic(dekadsfreemapgraphic07, drydek_cnt07_file,
                              filenamestring,
                              awbset.aRegionSet,
                              False, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                    GraphicFuncsFree.DisplayFreeMapGraphic(datesfreemapgraphic07, drydek_start07_file,
                              dek07colortable,
                              awbset.aRegionSet,
                              False, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                End If
            End If

            ' Pair 08 is written only when DekCount08 passes the check against 0; deeper positions
            ' like this one often hold no spell for a cell and keep 0 there.
            If gisfunctions.ImageAlgebraFunctions.HasDifferentValues(DekCount08, 0) = True Then
                Dim drydek_cnt08_file As String = outdir + outfileprefix + "drydek_cnt08_" + CStr(firstdekofseason.Year) + ".bil"
                Dim drydek_start08_file As String = outdir + outfileprefix + "drydek_start08_" + CStr(firstdekofseason.Year) + ".bil"

                gisfunctions.MapIO.writeArrayToBilFile(drydek_cnt08_file, DekCount08, refzeroErr)
                gisfunctions.MapIO.writeArrayToBilFile(drydek_start08_file, DekStart08, refzeroErr)
                'NOW DISPLAY THE IMAGES

                'START 08
                filenamestring = ProgramApplicationDataDirectory + "\colors\COUNT_LOW.CLR"
                Dim dek08colortable As String = GetAppropriateDatesColorTable(DekStart08)
                Dim dekadsfreemapgraphic08 As New frmSpatialDataViewer
                Dim datesfreemapgraphic08 As New frmSpatialDataViewer
                ' Severity 8 selects this pair; the counts always use COUNT_LOW, and the starts
                ' use the table chosen from DekStart08.
                If Severity = 8 Then
                    If ShowSeverityOrDate = "severity" Then
                        GraphicFuncsFree.DisplayFreeMapGraphic(datesfreemapgraphic08, drydek_start08_file,
                                              dek08colortable,
                                              awbset.aRegionSet,
                                              False, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                        GraphicFuncsFree.DisplayFreeMapGraphic(dekadsfreemapgraphic08, drydek_cnt08_file,
                                              filenamestring,
                                              awbset.aRegionSet,
                                              True, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                    ElseIf ShowSeverityOrDate = "date" Then
                        GraphicFuncsFree.DisplayFreeMapGraphic(dekadsfreemapgraphic08, drydek_cnt08_file,
                                              filenamestring,
                                              awbset.aRegionSet,
                                              False, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                        GraphicFuncsFree.DisplayFreeMapGraphic(datesfreemapgraphic08, drydek_start08_file,
                                              dek08colortable,
                                              awbset.aRegionSet,
                                              True, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                    End If
                Else
                    GraphicFuncsFree.DisplayFreeMapGraphic(dekadsfreemapgraphic08, drydek_cnt08_file,
                              filenamestring,
                              awbset.aRegionSet,
                              False, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                    GraphicFuncsFree.DisplayFreeMapGraphic(datesfreemapgraphic08, drydek_start08_file,
                              dek08colortable,
                              awbset.aRegionSet,
                              False, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                End If
            End If

            ' Pair 09 follows the pattern of pair 01 with its own files, color table and two
            ' viewer forms.
            If gisfunctions.ImageAlgebraFunctions.HasDifferentValues(DekCount09, 0) = True Then
                Dim drydek_cnt09_file As String = outdir + outfileprefix + "drydek_cnt09_" + CStr(firstdekofseason.Year) + ".bil"
                Dim drydek_start09_file As String = outdir + outfileprefix + "drydek_start09_" + CStr(firstdekofseason.Year) + ".bil"

                gisfunctions.MapIO.writeArrayToBilFile(drydek_cnt09_file, DekCount09, refzeroErr)
                gisfunctions.MapIO.writeArrayToBilFile(drydek_start09_file, DekStart09, refzeroErr)
                'NOW DISPLAY THE IMAGES

                'START 09
                filenamestring = ProgramApplicationDataDirectory + "\colors\COUNT_LOW.CLR"
                Dim dek09colortable As String = GetAppropriateDatesColorTable(DekStart09)
                Dim dekadsfreemapgraphic09 As New frmSpatialDataViewer
                Dim datesfreemapgraphic09 As New frmSpatialDataViewer
                ' Severity 9 selects this pair for the distinct display.
                If Severity = 9 Then
                    If ShowSeverityOrDate = "severity" Then
                        GraphicFuncsFree.DisplayFreeMapGraphic(datesfreemapgraphic09, drydek_start09_file,
                                              dek09colortable,
                                              awbset.aRegionSet,
                                              False, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                        GraphicFuncsFree.DisplayFreeMapGraphic(dekadsfreemapgraphic09, drydek_cnt09_file,
                                              filenamestring,
                                              awbset.aRegionSet,
                                              True, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                    ElseIf ShowSeverityOrDate = "date" Then
                        GraphicFuncsFree.DisplayFreeMapGraphic(dekadsfreemapgraphic09, drydek_cnt09_file,
                                              filenamestring,
                                              awbset.aRegionSet,
                                              False, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                        GraphicFuncsFree.DisplayFreeMapGraphic(datesfreemapgraphic09, drydek_start09_file,
                                              dek09colortable,
                                              awbset.aRegionSet,
                                              True, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                    End If
                Else
                    GraphicFuncsFree.DisplayFreeMapGraphic(dekadsfreemapgraphic09, drydek_cnt09_file,
                              filenamestring,
                              awbset.aRegionSet,
                              False, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                    GraphicFuncsFree.DisplayFreeMapGraphic(datesfreemapgraphic09, drydek_start09_file,
                              dek09colortable,
                              awbset.aRegionSet,
                              False, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                End If
            End If

            ' Pair 10 holds the last of the ten output positions, which receives a spell only for
            ' cells where ten separate spells survived the min_severity filter.
            If gisfunctions.ImageAlgebraFunctions.HasDifferentValues(DekCount10, 0) = True Then
                Dim drydek_cnt10_file As String = outdir + outfileprefix + "drydek_cnt10_" + CStr(firstdekofseason.Year) + ".bil"
                Dim drydek_start10_file As String = outdir + outfileprefix + "drydek_start10_" + CStr(firstdekofseason.Year) + ".bil"

                gisfunctions.MapIO.writeArrayToBilFile(drydek_cnt10_file, DekCount10, refzeroErr)
                gisfunctions.MapIO.writeArrayToBilFile(drydek_start10_file, DekStart10, refzeroErr)
                'NOW DISPLAY THE IMAGES

                'START 10
                filenamestring = ProgramApplicationDataDirectory + "\colors\COUNT_LOW.CLR"
                Dim dek10colortable As String = GetAppropriateDatesColorTable(DekStart10)
                Dim dekadsfreemapgraphic10 As New frmSpatialDataViewer
                Dim datesfreemapgraphic10 As New frmSpatialDataViewer
                ' Severity 10 selects this last pair. A Severity outside 1 to 10 matches no pair,
                ' so every pair then opens with the Boolean False.
                If Severity = 10 Then
                    If ShowSeverityOrDate = "severity" Then
                        GraphicFuncsFree.DisplayFreeMapGraphic(datesfreemapgraphic10, drydek_start10_file,
                                              dek10colortable,
                                              awbset.aRegionSet,
                                              False, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                        GraphicFuncsFree.DisplayFreeMapGraphic(dekadsfreemapgraphic10, drydek_cnt10_file,
                                              filenamestring,
                                              awbset.aRegionSet,
                                              True, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                    ElseIf ShowSeverityOrDate = "date" Then
                        GraphicFuncsFree.DisplayFreeMapGraphic(dekadsfreemapgraphic10, drydek_cnt10_file,
                                              filenamestring,
                                              awbset.aRegionSet,
                                              False, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                        GraphicFuncsFree.DisplayFreeMapGraphic(datesfreemapgraphic10, drydek_start10_file,
                                              dek10colortable,
                                              awbset.aRegionSet,
                                              True, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                    End If
                Else
                    GraphicFuncsFree.DisplayFreeMapGraphic(dekadsfreemapgraphic10, drydek_cnt10_file,
                              filenamestring,
                              awbset.aRegionSet,
                              False, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                    GraphicFuncsFree.DisplayFreeMapGraphic(datesfreemapgraphic10, drydek_start10_file,
                              dek10colortable,
                              awbset.aRegionSet,
                              False, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True)
                End If

            End If
        End If

        ' Set on every path that completes, so the result does not show whether any spell was
        ' found or any file written; exceptions from reading, writing or display reach the caller.
        CalcDryWetSpells = True

    End Function

End Module
