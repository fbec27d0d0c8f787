' Shows a grid of the electrode configurations recorded in the first block of FWintern.ItemList,
' lets the user pick some of them, and sends their loudness fits and optional raw data to MATLAB
' for plotting. Load scans the item list once, fills sfitcons with the most recent fit values for
' each configuration, and adds one grid row per entry in the same order. cmdPlot relies on that
' order: it reads grid row i together with sfitcons(i) and builds MATLAB command strings for
' STIM.Matlab. The experiment type in INISettings.glExpType selects the single-electrode path or
' the binaural path with optional monaural curves.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class frmSelectPlots
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' One entry per grid row, filled in Load and read in cmdPlot. Entry k belongs to grid row k,
	''' so rows and entries must be added in step.
	''' </summary>
	Private sfitcons() As fitpar
	
	''' <summary>
	''' Sizes the arrays before values are stored. A and B get slots 0 to 3 and l0 gets slots 0 and
	''' 1. Single-electrode types use only slot 0. The binaural type uses slots 0/1 for the
	''' left/right binaural fit and 2/3 for the monaural left/right fit.
	''' </summary>
	Private Sub Initialize(ByRef sFitparStruct As fitpar)
		ReDim sFitparStruct.A(3)
		ReDim sFitparStruct.B(3)
		ReDim sFitparStruct.l0(1)
	End Sub
	
	''' <summary>
	''' Copies the master check state to every row's SelectPlot cell. A monL or monR cell is changed
	''' only if it is writable, so rows without monaural data keep those boxes locked and unchecked.
	''' </summary>
	Private Sub chSelectAll_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chSelectAll.CheckStateChanged
		Dim i As Integer
		For i = 0 To ElDataGrid.RowCount - 1
			ElDataGrid.Item("SelectPlot", i).Value = chSelectAll.CheckState
            If ElDataGrid.Item("monL", i).ReadOnly = False Then
                ElDataGrid.Item("monL", i).Value = chSelectAll.CheckState
            End If
            If ElDataGrid.Item("monR", i).ReadOnly = False Then
                ElDataGrid.Item("monR", i).Value = chSelectAll.CheckState
            End If
        Next i
	End Sub
	
	'--------------------------------------------------------------------------------
	' cmdCancel_Click
	'
	'
	'--------------------------------------------------------------------------------
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		' Closing from Load, when no fit data exists, also passes through Close.
		Me.Close()
	End Sub
	
	'--------------------------------------------------------------------------------
	' cmdPlot_Click
	'
	'
	' ==>   Datei gfitcons.m !
	'--------------------------------------------------------------------------------
	
	Private Sub cmdPlot_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPlot.Click
		Dim i As Integer
		Dim El(1) As Integer
		Dim j As Integer
		Dim k As Integer
		Dim Amps As String = ""
		Dim sErr As String
		Dim AmpRight As String = ""
		Dim resp As String
		Dim fitA As String
		Dim fitB As String
		Dim fitAmon As String
		Dim fitBmon As String
		Dim L0s As String
		
		Dim M As String
		Dim pulsetrainspec As String
		Dim THRs As String
		Dim MCLs As String
		
		Dim Titles As String
		
        resp = ""  'to avoid warning
		fitA = ""
		fitB = ""
		L0s = ""
		Titles = ""
		THRs = ""
		MCLs = ""
		pulsetrainspec = ""
		sErr = ""
		
		' Only the three loudness types plot anything; any other type leaves the click without
		' effect.
		Select Case INISettings.glExpType
			Case ExpTypes.ltLoudSca, ExpTypes.ltLoudVSgap
				' Runs over sfitcons, not the grid, since Load added exactly one grid row per
				' entry.
				For i = 0 To UBound(sfitcons)
					If ElDataGrid.Item("SelectPlot", i).Value Then
						El(0) = CInt(Val(ElDataGrid.Item("ElLeft", i).Value))
						El(1) = CInt(Val(ElDataGrid.Item("ElRight", i).Value))
						pulsetrainspec = CStr(ElDataGrid.Item("PulseTrainSpec", i).Value)
						If El(0) = 0 Then 
							j = 1
							Titles = Titles & ",'El Right: " & TStr(El(1))
							THRs = THRs & ";" & CStr(INISettings.gfreqParR(El(1) - 1).sTHR)
							MCLs = MCLs & ";" & CStr(INISettings.gfreqParR(El(1) - 1).sMCL)
						Else
							j = 0
							Titles = Titles & ",'El Left: " & TStr(El(0))
							THRs = THRs & ";" & TStr(INISettings.gfreqParL(El(0) - 1).sTHR)
							MCLs = MCLs & ";" & TStr(INISettings.gfreqParL(El(0) - 1).sMCL)
						End If
						' Each selected row adds one value to the semicolon lists, so THRs, MCLs,
						' fitA and fitB stay the same length and in the same order as Titles.
						fitA = fitA & ";" & TStr(sfitcons(i).A(0))
						fitB = fitB & ";" & TStr(sfitcons(i).B(0))
						If pulsetrainspec = "" Then 
							pulsetrainspec = "_"
							Titles = Titles & "'"
						Else
							Titles = Titles & ", " & pulsetrainspec & "'"
						End If
						If CBool(chPlotData.CheckState) Then
							' Item i is this row's own block-0 item, since Load took rows from the
							' start of the list. Its amplitude and response open the row's
							' bracket.
							Amps = Amps & "[" & FWintern.ItemList.Item(i, 5 + j)
							resp = resp & "[" & FWintern.ItemList.Item(i, "Response")
							' Repeats are searched only after the block-0 items. Every later item
							' with the same electrodes and spec adds one value, giving for example
							' "[10;12;11] " for a row with two repeats.
							For k = UBound(sfitcons) + 1 To FWintern.ItemList.ItemCount - 1
								If Val(FWintern.ItemList.Item(k, "El Left")) = El(0) And Val(FWintern.ItemList.Item(k, "El Right")) = El(1) And FWintern.ItemList.Item(k, "Pulse Train Prefix") & "_" & FWintern.ItemList.Item(k, "Parameters") = pulsetrainspec Then
									Amps = Amps & ";" & FWintern.ItemList.Item(k, 5 + j)
									resp = resp & ";" & FWintern.ItemList.Item(k, "Response")
								End If
							Next k
							Amps = Amps & "] "
							resp = resp & "] "
						Else
							' An empty bracket still keeps one cell element per selected row, so
							' the data cells stay aligned with the titles.
							Amps = Amps & "[] "
							resp = resp & "[] "
						End If
					End If
				Next i
				
				' One call plots all selected rows together. A non-empty return is taken as an
				' error text, shown to the user.
				sErr = STIM.Matlab("PlotFit(stimPar, {" & Titles & "}, [" & THRs & "], [" & MCLs & "], [" & fitA & "], [" & fitB & "], {" & Amps & "}, {" & resp & "});")
				If Len(sErr) <> 0 Then
					MsgBox("cmdPlot:" & sErr, MsgBoxStyle.OkOnly)
					Exit Sub
				End If
			' The binaural type plots each selected row with its own call. Every list is rebuilt
			' per row rather than appended.
			Case ExpTypes.ltLoudSca2D
				For i = 0 To ElDataGrid.RowCount - 1
					If ElDataGrid.Item("SelectPlot", i).Value Then
						El(0) = CInt(Val(ElDataGrid.Item("ElLeft", i).Value))
						El(1) = CInt(Val(ElDataGrid.Item("ElRight", i).Value))
						pulsetrainspec = CStr(ElDataGrid.Item("PulseTrainSpec", i).Value)
						' Both sides are always sent, left first, matching fitA/fitB slots 0 and 1
						' and the L0 pair.
						THRs = CStr(INISettings.gfreqParL(El(0) - 1).sTHR) & ";" & CStr(INISettings.gfreqParR(El(1) - 1).sTHR)
						MCLs = CStr(INISettings.gfreqParL(El(0) - 1).sMCL) & ";" & CStr(INISettings.gfreqParR(El(1) - 1).sMCL)
						fitA = TStr(sfitcons(i).A(0)) & ";" & TStr(sfitcons(i).A(1))
						fitB = TStr(sfitcons(i).B(0)) & ";" & TStr(sfitcons(i).B(1))
						L0s = TStr(sfitcons(i).l0(0)) & ";" & TStr(sfitcons(i).l0(1))
						M = ""
						Titles = ""
						fitAmon = ""
						fitBmon = ""
						
						' M lists the monaural ears to plot, 0 for left and 1 for right, in the
						' same order as fitAmon/fitBmon taken from slots 2 and 3 and as their titles,
						' which follow the two binaural titles.
						If CBool(ElDataGrid.Item("monL", i).Value) Then
							M = M & ";" & TStr(0)
							Titles = Titles & ",'mon El Left: " & TStr(El(0)) & "'"
							fitAmon = fitAmon & ";" & TStr(sfitcons(i).A(2))
							fitBmon = fitBmon & ";" & TStr(sfitcons(i).B(2))
						End If
						If CBool(ElDataGrid.Item("monR", i).Value) Then
							M = M & ";" & TStr(1)
							Titles = Titles & ",'mon El Right: " & TStr(El(1)) & "'"
							fitAmon = fitAmon & ";" & TStr(sfitcons(i).A(3))
							fitBmon = fitBmon & ";" & TStr(sfitcons(i).B(3))
						End If
						If pulsetrainspec = "" Then 
							pulsetrainspec = "_"
							' The two binaural titles come first, so the monaural titles collected
							' above follow them. For El Left 3, El Right 4, no spec and monL
							' checked this gives "'bin El Left: 3','bin El Right: 4','mon El Left:
							' 3'".
							Titles = "'bin El Left: " & TStr(El(0)) & "','bin El Right: " & TStr(El(1)) & "'" & Titles
						Else
							Titles = "'bin El Left: " & TStr(El(0)) & ", " & pulsetrainspec & "','bin El Right: " & TStr(El(1)) & ", " & pulsetrainspec & "'" & Titles
						End If
						If CBool(chPlotData.CheckState) Then
							' Left and right amplitudes go to MATLAB as a two-element cell. The row's
							' block-0 item comes first, then the repeats that follow it.
							Amps = FWintern.ItemList.Item(sfitcons(i).ItemIndex, "Amp Left")
							AmpRight = FWintern.ItemList.Item(sfitcons(i).ItemIndex, "Amp Right")
							resp = FWintern.ItemList.Item(sfitcons(i).ItemIndex, "Response")
							' The scan starts right after the row's block-0 item. Any later item
							' with the same electrodes and spec counts as a repeat.
							For k = sfitcons(i).ItemIndex + 1 To FWintern.ItemList.ItemCount - 1
								If Val(FWintern.ItemList.Item(k, "El Left")) = El(0) And Val(FWintern.ItemList.Item(k, "El Right")) = El(1) And FWintern.ItemList.Item(k, "Pulse Train Prefix") & "_" & FWintern.ItemList.Item(k, "Parameters") = pulsetrainspec Then
									Amps = Amps & ";" & FWintern.ItemList.Item(k, "Amp Left")
									AmpRight = AmpRight & ";" & FWintern.ItemList.Item(k, "Amp Right")
									resp = resp & ";" & FWintern.ItemList.Item(k, "Response")
								End If
							Next k
						Else
							' With data plotting off, the amplitude cell becomes {[], []} and the
							' responses [].
							Amps = ""
							AmpRight = ""
							resp = ""
						End If
						sErr = STIM.Matlab("PlotFitBin(stimPar, {" & Titles & "}, [" & THRs & "], [" & MCLs & "], [" & fitA & "], [" & fitB & "], {[" & Amps & "], [" & AmpRight & "]}, [" & resp & "], [" & M & "], [" & fitAmon & "], [" & fitBmon & "]);")
						' An error stops the loop, so rows after the failing one are not plotted.
						If Len(sErr) <> 0 Then
							MsgBox("cmdPlot:" & sErr, MsgBoxStyle.OkOnly)
							Exit Sub
						End If
					End If
				Next i
		End Select
		
	End Sub
	
	'--------------------------------------------------------------------------------
	' frmSelectPlots_Load
	'
	'
	'--------------------------------------------------------------------------------
	
	Private Sub frmSelectPlots_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim iblock As Short
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim ElLeft() As String = Nothing
        Dim ElRight() As String = Nothing
        Dim ElStimNum() As String = Nothing
        Dim bmonL() As Boolean
        Dim bmonR() As Boolean
        Dim bmon As Boolean
		
        With FWintern.ItemList
            ' VB's And binds tighter than Or, so this check applies only when the last item is
            ' below block 3 and the type is ltLoudSca or ltLoudSca2D; ltLoudVSgap skips it.
            If Val(.Item(.ItemCount - 1, "Block")) < 3 And (INISettings.glExpType = ExpTypes.ltLoudSca Or INISettings.glExpType = ExpTypes.ltLoudSca2D) Then
                MsgBox("No fit data available (at least blocks '0-3' must be recorded).")
                Me.Close()
                Exit Sub
            End If
            Select Case INISettings.glExpType
                Case ExpTypes.ltLoudSca, ExpTypes.ltLoudVSgap
                    ' Takes items from the start of the list while they are in block 0. Item i
                    ' becomes grid row i and sfitcons(i), which cmdPlot depends on.
                    i = 0
                    iblock = Val(.Item(i, "Block"))
                    Do
                        ReDim Preserve ElLeft(i), ElRight(i), ElStimNum(i)
                        ElLeft(i) = .Item(i, "El Left")
                        ElRight(i) = .Item(i, "El Right")
                        ElStimNum(i) = .Item(i, "Pulse Train Prefix") & "_" & .Item(i, "Parameters")
                        ' Scans backwards from the end, so the fit values come from the last item
                        ' with the same electrodes and spec.
                        j = .ItemCount
                        Do 'find most recent data ...
                            j = j - 1
                        Loop Until ElLeft(i) = .Item(j, "El Left") And ElRight(i) = .Item(j, "El Right") And ElStimNum(i) = .Item(j, "Pulse Train Prefix") & "_" & .Item(j, "Parameters") Or j < 0
                        ReDim Preserve sfitcons(i)
                        Initialize(sfitcons(i))
                        sfitcons(i).A(0) = Val(.Item(j, "Fit A"))
                        sfitcons(i).B(0) = Val(.Item(j, "Fit B"))
                        sfitcons(i).l0(0) = Val(.Item(j, "L0"))
                        i = i + 1
                        ' The block of the next item decides whether the loop goes on; the loop
                        ' ends at the first item past block 0 or at the end of the list.
                        If i < .ItemCount Then iblock = CShort(.Item(i, "Block"))
                    Loop Until iblock > 0 Or i > .ItemCount - 1
                    If UBound(ElLeft) = UBound(ElRight) Then
                        For j = 0 To UBound(ElLeft)
                            ' Items with empty prefix and parameters produce "_". An empty grid
                            ' cell is shown instead, and cmdPlot turns it back into "_".
                            If ElStimNum(j) = "_" Then'monaural pulses
                                ElStimNum(j) = "" 'used as bool
                            End If
                            ' The columns are ElLeft, ElRight, PulseTrainSpec and an unchecked
                            ' SelectPlot. monL and monR are not filled for this type.
                            ElDataGrid.Rows.Add(New Object() {ElLeft(j), ElRight(j), ElStimNum(j), False})
                        Next
                    End If
                Case ExpTypes.ltLoudSca2D
                    ' i walks through the item list and j counts the fits stored. They differ
                    ' because monaural items are skipped.
                    i = -1
                    j = -1
                    Do
                        bmon = False
                        Do
                            i = i + 1
                            ' Only block-0 items with both electrodes non-zero count as binaural
                            ' rows. The arrays are indexed by item number, so skipped items leave
                            ' empty entries.
                            If Not (CInt(Val(.Item(i, "El Left"))) = 0 Or CInt(Val(.Item(i, "El Right"))) = 0) And CDbl(.Item(i, "Block")) = 0 Then
                                ReDim Preserve ElLeft(i), ElRight(i), ElStimNum(i), bmonL(i), bmonR(i)
                                ElLeft(i) = .Item(i, "El Left")
                                ElRight(i) = .Item(i, "El Right")
                                ElStimNum(i) = .Item(i, "Pulse Train Prefix") & "_" & .Item(i, "Parameters")
                                bmonL(i) = False
                                bmonR(i) = False
                                bmon = True
                            End If
                        Loop Until bmon Or i + 1 > .ItemCount - 1
                        ' Reaching an item past block 0 ends the whole scan.
                        If CDbl(.Item(i, "Block")) > 0 Then Exit Do
                        
                        If bmon Then
                            
                            k = .ItemCount
                            Do 'find most recent data ...
                                k = k - 1
                            Loop Until ElLeft(i) = .Item(k, "El Left") And ElRight(i) = .Item(k, "El Right") And ElStimNum(i) = .Item(k, "Pulse Train Prefix") & "_" & .Item(k, "Parameters") Or k < 0
                            '... and fill into fitcons
                            j = j + 1
                            ReDim Preserve sfitcons(j)
                            Initialize(sfitcons(j))
                            ' The item index is kept so that cmdPlot can start its data scan at
                            ' this row's block-0 item.
                            sfitcons(j).ItemIndex = i
                            sfitcons(j).A(0) = Val(.Item(k, "A L"))
                            sfitcons(j).B(0) = Val(.Item(k, "B L"))
                            sfitcons(j).l0(0) = Val(.Item(k, "L0 L"))
                            sfitcons(j).A(1) = Val(.Item(k, "A R"))
                            sfitcons(j).B(1) = Val(.Item(k, "B R"))
                            sfitcons(j).l0(1) = Val(.Item(k, "L0 R"))
                            
                            ' Searches forward for a left-only item with the same left electrode
                            ' and spec. The search stops at the match or at the first item past
                            ' block 1.
                            k = -1
                            Do
                                k = k + 1
                                If CDbl(.Item(k, "Block")) > 1 Then Exit Do
                            Loop Until ElLeft(i) = .Item(k, "El Left") And CInt(Val(.Item(k, "El Right"))) = 0 And ElStimNum(i) = .Item(k, "Pulse Train Prefix") & "_" & .Item(k, "Parameters")
                            ' The stop item is in block 0 only when a matching left-only item was
                            ' found there. A match found only in block 1, or none, leaves the monL
                            ' cell locked.
                            If CDbl(.Item(k, "Block")) = 0 Then
                                ElDataGrid.Columns.Item("monL").Visible = True
                                bmonL(i) = True
                                k = .ItemCount
                                ' The monaural fit is taken from the last matching left-only item,
                                ' scanning backwards as for the binaural fit.
                                Do 'find most recent monaural data ...
                                    k = k - 1
                                    If k < 0 Then
                                        MsgBox("No fit data available (at least blocks '0-3' must be recorded).")
                                        Me.Close()
                                        Exit Sub
                                    End If
                                Loop Until ElLeft(i) = .Item(k, "El Left") And CInt(Val(.Item(k, "El Right"))) = 0 And ElStimNum(i) = .Item(k, "Pulse Train Prefix") & "_" & .Item(k, "Parameters")
                                ' Slot 2 holds the monaural left fit, used by cmdPlot when monL is
                                ' checked.
                                sfitcons(j).A(2) = Val(.Item(k, "A L"))
                                sfitcons(j).B(2) = Val(.Item(k, "B L"))
                            End If
                            
                            ' The same search for a right-only item with the same right electrode
                            ' fills slot 3 and enables the monR column.
                            k = -1
                            Do
                                k = k + 1
                                If CDbl(.Item(k, "Block")) > 1 Then Exit Do
                            Loop Until ElRight(i) = .Item(k, "El Right") And CInt(Val(.Item(k, "El Left"))) = 0 And ElStimNum(i) = .Item(k, "Pulse Train Prefix") & "_" & .Item(k, "Parameters")
                            If CDbl(.Item(k, "Block")) = 0 Then
                                ElDataGrid.Columns.Item("monR").Visible = True
                                bmonR(i) = True
                                k = .ItemCount
                                Do 'find most recent monaural data ...
                                    k = k - 1
                                    If k > .ItemCount - 1 Then
                                        MsgBox("No fit data available (at least blocks '0-3' must be recorded).")
                                        Me.Close()
                                        Exit Sub
                                    End If
                                Loop Until ElRight(i) = .Item(k, "El Right") And CInt(Val(.Item(k, "El Left"))) = 0 And ElStimNum(i) = .Item(k, "Pulse Train Prefix") & "_" & .Item(k, "Parameters")
                                sfitcons(j).A(3) = Val(.Item(k, "A R"))
                                sfitcons(j).B(3) = Val(.Item(k, "B R"))
                            End If
                        End If
                    Loop
                    ' ElLeft stays Nothing when no binaural block-0 item exists. The grid then
                    ' stays empty.
                    If ElLeft IsNot Nothing AndAlso UBound(ElLeft) = UBound(ElRight) Then
                        For j = 0 To UBound(ElLeft)
                            ' Items that are not binaural block-0 items left empty entries. They get
                            ' no row, so that grid row k lines up with sfitcons(k).
                            If ElLeft(j) Is Nothing Then Continue For
                            If ElStimNum(j) = "_" Then'monaural pulses
                                ElStimNum(j) = "" 'used as bool
                            End If
                            ' Rows.Add returns the new row index, so the read-only flags land on
                            ' the row just added. The monaural boxes start unchecked.
                            k = ElDataGrid.Rows.Add(New Object() {ElLeft(j), ElRight(j), ElStimNum(j), False, False, False})
                            If bmonL(j) = False Then ElDataGrid.Item("monL", k).ReadOnly = True
                            If bmonR(j) = False Then ElDataGrid.Item("monR", k).ReadOnly = True
                        Next
                    End If
            End Select
        End With
        ' The form is shown only after the grid is filled; the earlier exits close it instead.
        Me.Show()
	End Sub
	
	''' <summary>
	''' Holds one row's fit values as described at Initialize. ItemIndex is used only by the
	''' binaural type.
	''' </summary>
	Private Structure fitpar
		Dim A() As Double
		Dim B() As Double
		Dim l0() As Double
		''' <summary>The row's block-0 item, set in the binaural type only.</summary>
		Dim ItemIndex As Integer
	End Structure
End Class
