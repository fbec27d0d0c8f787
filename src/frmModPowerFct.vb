' Runs the Matlab fit FitAdaptModPowerFct for each electrode and pulse-train condition in the
' loudness-scaling item list, then lets the user plot chosen fits and list their parameters. On
' Load, each item of the first set (indexes 0 to Anz-1) is joined with later items that share its
' electrodes and pulse-train key. The fit runs in Matlab, its five returned values are stored in
' sfitcons(i), and grid row i is added for item i. cmdShow_Click reads the checked grid rows and
' uses the row index to reach both sfitcons and FWintern.ItemList, so rows, items and sfitcons
' entries must stay in the same order. Matlab errors go to a message box, and during Load the form
' then closes.
Option Strict Off
Option Explicit On 

Imports VB = Microsoft.VisualBasic
Friend Class frmModPowerFct
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Holds one fit result per side, each field a two-element array: index 0 holds the fit made
	''' from the El Left data and index 1 the fit made from the El Right data. Slots not fitted stay
	''' 0.
	''' </summary>
	Private Structure fitpar
		Dim A() As Double
		Dim B() As Double
		Dim L0() As Double
		Dim ITHR() As Double
		Dim LTHR() As Double
	End Structure
	
	''' <summary>
	''' Has one entry per item index i of the first set, written in Load and read in cmdShow_Click
	''' through the grid row index. In the 2D case, entries for skipped items keep their fields as
	''' Nothing.
	''' </summary>
	Private sfitcons() As fitpar
	
    ''' <summary>
    ''' ReDim without Preserve gives each field a fresh two-element array of zeros (indices 0 and
    ''' 1). It must run after sfitcons grows, because a new structure's arrays start as Nothing and
    ''' the later index writes would fail.
    ''' </summary>
    Private Sub Initialize(ByRef sFitparStruct As fitpar)
		
        ReDim sFitparStruct.A(1)
        ReDim sFitparStruct.B(1)
        ReDim sFitparStruct.L0(1)
        ReDim sFitparStruct.ITHR(1)
        ReDim sFitparStruct.LTHR(1)

	End Sub
	
	Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub
	
	''' <summary>
	''' Writes the CheckState into the check cell of every shown row. Under Option Strict Off, the
	''' later If turns a nonzero value into True, so Checked means selected.
	''' </summary>
	Private Sub chSelectAll_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chSelectAll.CheckStateChanged
        Dim i As Integer
		For i = 0 To ElDataGrid.RowCount - 1
            If ElDataGrid.Rows(i).Visible Then ElDataGrid.Item("SelectToFit", i).Value = chSelectAll.CheckState
        Next i
	End Sub
    Private Sub frmModPowerFct_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i, j, Anz, M1, M2 As Integer
        Dim FilterIndex As Integer
        Dim ElLeft() As String = Nothing, ElRight() As String = Nothing, ElStimNum() As String, sErr As String
        Dim ItemStr1 As String, FitStr1 As String, sCmd As String
        Dim MatRes(,) As Double, MatErr(,) As Double
        Dim Offset As Integer

        With FWintern.ItemList
            ' The Block value of the last item must reach 3 for the two scaling types. ltLoudVSgap
            ' is not checked here.
            If (VB.Val(.Item(.ItemCount - 1, "Block")) < 3) And ((INISettings.glExpType = ExpTypes.ltLoudSca) Or (INISettings.glExpType = ExpTypes.ltLoudSca2D)) Then GoTo Err2

            Select Case INISettings.glExpType
                Case ExpTypes.ltLoudSca, ExpTypes.ltLoudVSgap
                    FilterIndex = 1
                    ' Anz, as left by OnFindBegin, splits the list: items 0 to Anz-1 each start
                    ' one condition, and items from Anz onward are searched for repeats of it.
                    sErr = ExpSuite.Events.OnFindBegin(FilterIndex, Anz)

                    For i = 0 To Anz - 1
                        ReDim Preserve ElLeft(i)
                        ReDim Preserve ElRight(i)
                        ReDim Preserve ElStimNum(i)
                        ElLeft(i) = .Item(i, "El Left")
                        ElRight(i) = .Item(i, "El Right")
                        ElStimNum(i) = .Item(i, "Pulse Train Prefix") & "_" & .Item(i, "Parameters")
                        ' When El Left is 0, the right side is used: the column one to the right
                        ' of 5, and slot 1 of the fitpar arrays.
                        If CInt(VB.Val(ElLeft(i))) = 0 Then Offset = 1 Else Offset = 0
                        ' The stimulus column is read by position (5 or 6), not by name, so a
                        ' change in column order would feed the wrong data to the fit.
                        ItemStr1 = .Item(i, 5 + Offset)
                        FitStr1 = .Item(i, "Response")
                        ' Matches are prepended, so the last match comes first. With item 0
                        ' holding v0 and matches at j=5 and j=9, ItemStr1 ends as "v9;v5;v0", and
                        ' FitStr1 is built in the same order.
                        For j = Anz To .ItemCount - 1
                            If (.Item(j, "El Left") = ElLeft(i)) And (.Item(j, "El Right") = ElRight(i)) And (.Item(j, "Pulse Train Prefix") & "_" & .Item(j, "Parameters") = ElStimNum(i)) Then
                                ItemStr1 = .Item(j, 5 + Offset) & ";" & ItemStr1
                                FitStr1 = .Item(j, "Response") & ";" & FitStr1
                            End If
                        Next j
                        ' The ";" separators make both arguments column vectors. The outputs
                        ' results and err stay in the Matlab workspace and are read back by name
                        ' below.
                        sCmd = "[results,err] = FitAdaptModPowerFct([" & ItemStr1 & "], [" & FitStr1 & "]);"
                        sErr = STIM.Matlab(sCmd)
                        If (Len(sErr)) Then GoTo Err1
                        sErr = STIM.MatlabGetMatrixSize("results", M1, M2)
                        If (Len(sErr)) Then GoTo Err1
                        ' The array is sized from the reported size, but rows 0 to 4 of column 0
                        ' are read below as A, B, L0, ITHR and LTHR, so results needs at least
                        ' five rows.
                        ReDim MatRes(M1 - 1, M2 - 1)
                        sErr = STIM.MatlabGetRealMatrix2("results", MatRes)
                        If (Len(sErr)) Then GoTo Err1

                        sErr = STIM.MatlabGetMatrixSize("err", M1, M2)
                        If (Len(sErr)) Then GoTo Err1
                        ReDim MatErr(M1 - 1, M2 - 1)
                        sErr = STIM.MatlabGetRealMatrix2("err", MatErr)
                        ' A 1 in the first element of err is only written to the main log and does
                        ' not stop the loop.
                        If MatErr(0, 0) = 1 Then frmMain.lstLog.Items.Add("ITHR was lower than 0, ITHR and THR were set to 0")

                        ' Grows sfitcons to i+1 entries, keeping earlier fits, so that entry i
                        ' belongs to item i.
                        ReDim Preserve sfitcons(i)
                        Initialize(sfitcons(i))
                        If Offset = 0 Then
                            sfitcons(i).A(0) = MatRes(0, 0)
                            sfitcons(i).B(0) = MatRes(1, 0)
                            sfitcons(i).L0(0) = MatRes(2, 0)
                            sfitcons(i).ITHR(0) = MatRes(3, 0)
                            sfitcons(i).LTHR(0) = MatRes(4, 0)
                            sfitcons(i).A(1) = 0
                            sfitcons(i).B(1) = 0
                            sfitcons(i).L0(1) = 0
                            sfitcons(i).ITHR(1) = 0
                            sfitcons(i).LTHR(1) = 0
                        Else
                            sfitcons(i).A(0) = 0
                            sfitcons(i).B(0) = 0
                            sfitcons(i).L0(0) = 0
                            sfitcons(i).ITHR(0) = 0
                            sfitcons(i).LTHR(0) = 0
                            sfitcons(i).A(1) = MatRes(0, 0)
                            sfitcons(i).B(1) = MatRes(1, 0)
                            sfitcons(i).L0(1) = MatRes(2, 0)
                            sfitcons(i).ITHR(1) = MatRes(3, 0)
                            sfitcons(i).LTHR(1) = MatRes(4, 0)
                        End If

                    Next i
                    ' Covers Anz = 0, where ElLeft was never allocated, so no rows are added.
                    If ElLeft IsNot Nothing AndAlso UBound(ElLeft) = UBound(ElRight) Then
                        For i = 0 To UBound(ElLeft)
                            ' A key of "_" comes from an empty prefix and empty Parameters. It is
                            ' shown blank, and cmdShow_Click turns it back into "_" before
                            ' matching items.
                            If ElStimNum(i) = "_" Then ElStimNum(i) = ""
                            ' The fourth cell is the SelectToFit check box, which starts
                            ' unchecked.
                            ElDataGrid.Rows.Add(ElLeft(i), ElRight(i), ElStimNum(i), False)
                        Next i
                    End If

                Case ExpTypes.ltLoudSca2D
                    FilterIndex = 1
                    sErr = ExpSuite.Events.OnFindBegin(FilterIndex, Anz)

                    For i = 0 To Anz - 1
                        ' Only items with both electrodes nonzero are fitted. A skipped index
                        ' keeps Nothing in ElLeft/ElRight/ElStimNum once a later item extends the
                        ' arrays, which is what the row visibility below tests.
                        If CInt(VB.Val(.Item(i, "El Left"))) = 0 Then GoTo NextIT
                        If CInt(VB.Val(.Item(i, "El Right"))) = 0 Then GoTo NextIT

                        ReDim Preserve ElLeft(i)
                        ReDim Preserve ElRight(i)
                        ReDim Preserve ElStimNum(i)
                        ElLeft(i) = .Item(i, "El Left")
                        ElRight(i) = .Item(i, "El Right")
                        ElStimNum(i) = .Item(i, "Pulse Train Prefix") & "_" & .Item(i, "Parameters")

                        ReDim Preserve sfitcons(i)
                        Initialize(sfitcons(i))

                        ' Two fits per item: Offset 0 fits column 5 into slot 0 and Offset 1 fits
                        ' column 6 into slot 1. The same Response values serve both fits.
                        For Offset = 0 To 1
                            ItemStr1 = .Item(i, 5 + Offset)
                            FitStr1 = .Item(i, "Response")
                            For j = Anz To .ItemCount - 1
                                If (.Item(j, "El Left") = ElLeft(i)) And (.Item(j, "El Right") = ElRight(i)) And (.Item(j, "Pulse Train Prefix") & "_" & .Item(j, "Parameters") = ElStimNum(i)) Then
                                    ItemStr1 = .Item(j, 5 + Offset) & ";" & ItemStr1
                                    FitStr1 = .Item(j, "Response") & ";" & FitStr1
                                End If
                            Next j
                            ' Unlike the single-side case, err is not requested here, so no ITHR
                            ' message is logged.
                            sCmd = "results = FitAdaptModPowerFct([" & ItemStr1 & "], [" & FitStr1 & "]);"
                            sErr = STIM.Matlab(sCmd)
                            If (Len(sErr)) Then GoTo Err1
                            sErr = STIM.MatlabGetMatrixSize("results", M1, M2)
                            If (Len(sErr)) Then GoTo Err1
                            ReDim MatRes(M1 - 1, M2 - 1)
                            sErr = STIM.MatlabGetRealMatrix2("results", MatRes)
                            If (Len(sErr)) Then GoTo Err1

                            If Offset = 0 Then
                                sfitcons(i).A(0) = MatRes(0, 0)
                                sfitcons(i).B(0) = MatRes(1, 0)
                                sfitcons(i).L0(0) = MatRes(2, 0)
                                sfitcons(i).ITHR(0) = MatRes(3, 0)
                                sfitcons(i).LTHR(0) = MatRes(4, 0)
                            Else
                                sfitcons(i).A(1) = MatRes(0, 0)
                                sfitcons(i).B(1) = MatRes(1, 0)
                                sfitcons(i).L0(1) = MatRes(2, 0)
                                sfitcons(i).ITHR(1) = MatRes(3, 0)
                                sfitcons(i).LTHR(1) = MatRes(4, 0)
                            End If
                        Next Offset
NextIT:
                    Next i
                    If ElLeft IsNot Nothing AndAlso UBound(ElLeft) = UBound(ElRight) Then
                        For i = 0 To UBound(ElLeft)
                            If ElStimNum(i) = "_" Then ElStimNum(i) = ""
                            ElDataGrid.Rows.Add(ElLeft(i), ElRight(i), ElStimNum(i), False)
                            ' An item skipped above keeps an empty row, hidden, so that row i still
                            ' lines up with item i and sfitcons(i).
                            ElDataGrid.Rows(i).Visible = ElLeft(i) IsNot Nothing
                        Next i
                    End If
            End Select
        End With

        ' Load shows the form itself once all fits succeed. The error labels below close it
        ' instead.
        Me.Show()
        Exit Sub
Err2:
        MsgBox("No fit data available (at least blocks '0-3' must be recorded).")
        Me.Close()
        Exit Sub
' Reached on any Matlab call or matrix-read failure. Fits stored before the failure are dropped
' along with the form.
Err1:
        MsgBox(sErr)
        Me.Close()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Builds a result list and Matlab plots for the checked grid rows. The single-side types
    ''' gather one entry per row into shared strings and plot once after the loop, while the 2D type
    ''' plots once per row with that row's left and right pair.
    ''' </summary>
    Private Sub cmdShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShow.Click
        Dim i, j As Integer
        Dim El(1) As Integer
        Dim sErr As String
        Dim SumTHR, SumMessung, SumTitles, SumFit, sA, sB, sITHR, sLTHR, sCmd As String
        Dim Pfx As String
        Dim FilterIndex As Integer
        Dim IT As Integer, LastRow As Integer
        Dim Anz As Integer, Amp1 As String, Amp2 As String
        Dim frmRes As New frmResult

        Pfx = ""
        SumFit = ""
        SumTitles = ""
        Dim SumMCL As String = ""
        SumTHR = ""
        sA = ""
        sB = ""
        sITHR = ""
        sLTHR = ""
        SumMessung = ""


        FilterIndex = 1
        ' Anz marks where the repeats of the first set begin, as in Load. It is needed to gather
        ' the measured data for plotting.
        sErr = ExpSuite.Events.OnFindBegin(FilterIndex, Anz)

        With frmRes
            .Init()
            .Text = "Summarized results"
            ' Column order fixes the numeric indexes used below: Index 0, El Left 1, El Right 2,
            ' Fit Type 3, then the fit values from 4.
            With .ResultList
                Select Case INISettings.glExpType
                    Case ExpTypes.ltLoudVSgap, ExpTypes.ltLoudSca
                        .AddCol("Index", clsItemList.ItemListFlags.ifString, "", 0, 0)
                        .AddCol("El Left", clsItemList.ItemListFlags.ifString, "", 0, 0)
                        .AddCol("El Right", clsItemList.ItemListFlags.ifString, "", 0, 0)
                        .AddCol("Fit Type", clsItemList.ItemListFlags.ifString, "", 0, 0)
                        .AddCol("Fit A", clsItemList.ItemListFlags.ifString, "", 0, 0)
                        .AddCol("Fit B", clsItemList.ItemListFlags.ifString, "", 0, 0)
                        .AddCol("L0", clsItemList.ItemListFlags.ifString, "", 0, 0)
                        .AddCol("Fit I_THR", clsItemList.ItemListFlags.ifString, "", 0, 0)
                        .AddCol("Fit L_THR", clsItemList.ItemListFlags.ifString, "", 0, 0)
                        .AddCol("Pulse Train Spec", clsItemList.ItemListFlags.ifString, "", 0, 0)
                    Case ExpTypes.ltLoudSca2D
                        .AddCol("Index", clsItemList.ItemListFlags.ifString, "", 0, 0)
                        .AddCol("El Left", clsItemList.ItemListFlags.ifString, "", 0, 0)
                        .AddCol("El Right", clsItemList.ItemListFlags.ifString, "", 0, 0)
                        .AddCol("Fit Type", clsItemList.ItemListFlags.ifString, "", 0, 0)
                        .AddCol("Left Fit A", clsItemList.ItemListFlags.ifString, "", 0, 0)
                        .AddCol("Left Fit B", clsItemList.ItemListFlags.ifString, "", 0, 0)
                        .AddCol("Left L0", clsItemList.ItemListFlags.ifString, "", 0, 0)
                        .AddCol("Right Fit A", clsItemList.ItemListFlags.ifString, "", 0, 0)
                        .AddCol("Right Fit B", clsItemList.ItemListFlags.ifString, "", 0, 0)
                        .AddCol("Right L0", clsItemList.ItemListFlags.ifString, "", 0, 0)
                        .AddCol("Left Fit I_THR", clsItemList.ItemListFlags.ifString, "", 0, 0)
                        .AddCol("Left Fit L_THR", clsItemList.ItemListFlags.ifString, "", 0, 0)
                        .AddCol("Right Fit I_THR", clsItemList.ItemListFlags.ifString, "", 0, 0)
                        .AddCol("Right Fit L_THR", clsItemList.ItemListFlags.ifString, "", 0, 0)
                        .AddCol("Pulse Train Spec", clsItemList.ItemListFlags.ifString, "", 0, 0)
                End Select
            End With
        End With
        '
        ' loop through all selected items
        '
        LastRow = -1
        Select Case INISettings.glExpType
            Case ExpTypes.ltLoudVSgap, ExpTypes.ltLoudSca
                For i = 0 To ElDataGrid.RowCount - 1
                    ' The check cell value is converted to Boolean under Option Strict Off.
                    If ElDataGrid.Item("SelectToFit", i).Value Then
                        El(0) = VB.Val(ElDataGrid.Item("ElLeft", i).Value)
                        El(1) = VB.Val(ElDataGrid.Item("ElRight", i).Value)
                        Pfx = ElDataGrid.Item("PulseTrainSpec", i).Value
                        With frmRes.ResultList
                            ' LastRow counts selected rows only, so result rows are packed with no
                            ' gaps. ItemCount is raised before each write, and Index is 1-based.
                            LastRow = LastRow + 1
                            .ItemCount = LastRow + 1
                            .Item(LastRow, "Index") = TStr(LastRow + 1)
                            .Item(LastRow, "El Left") = TStr(El(0))
                            .Item(LastRow, "El Right") = TStr(El(1))
                            .Item(LastRow, "Fit Type") = "2"
                            .Item(LastRow, "Pulse Train Spec") = Pfx
                        End With
                        ' El Left 0 marks a right-side row: j = 1 picks slot 1 of sfitcons and,
                        ' later, item column 6.
                        If El(0) = 0 Then
                            j = 1
                            ' Each title opens with ",'" and is closed after the branch. For El
                            ' Right 3 and prefix "P_x", this gives ",'El Right: 3, P_x'".
                            SumTitles = SumTitles & ",'El Right: " & TStr(El(1))
                            ' Electrodes are 1-based and gfreqParL/gfreqParR are 0-based.
                            ' SumTHR and SumMCL get one value per selected row.
                            SumTHR = SumTHR & ";" & gfreqParR(El(1) - 1).sTHR
                            SumMCL = SumMCL & ";" & gfreqParR(El(1) - 1).sMCL
                            sA = sA & ";" & TStr(sfitcons(i).A(1))
                            sB = sB & ";" & TStr(sfitcons(i).B(1))
                            sITHR = sITHR & ";" & TStr(sfitcons(i).ITHR(1))
                            sLTHR = sLTHR & ";" & TStr(sfitcons(i).LTHR(1))
                            With frmRes.ResultList
                                ' Columns 4 to 8 are Fit A, Fit B, L0, Fit I_THR and Fit L_THR.
                                .Item(LastRow, 4) = TStr(sfitcons(i).A(1))
                                .Item(LastRow, 5) = TStr(sfitcons(i).B(1))
                                .Item(LastRow, 6) = TStr(sfitcons(i).L0(1))
                                .Item(LastRow, 7) = TStr(sfitcons(i).ITHR(1))
                                .Item(LastRow, 8) = TStr(sfitcons(i).LTHR(1))
                            End With
                        Else
                            j = 0
                            SumTitles = SumTitles & ",'El Left: " & TStr(El(0))
                            SumTHR = SumTHR & ";" & gfreqParL(El(0) - 1).sTHR
                            SumMCL = SumMCL & ";" & gfreqParL(El(0) - 1).sMCL
                            sA = sA & ";" & TStr(sfitcons(i).A(0))
                            sB = sB & ";" & TStr(sfitcons(i).B(0))
                            sITHR = sITHR & ";" & TStr(sfitcons(i).ITHR(0))
                            sLTHR = sLTHR & ";" & TStr(sfitcons(i).LTHR(0))
                            With frmRes.ResultList
                                .Item(LastRow, 4) = TStr(sfitcons(i).A(0))
                                .Item(LastRow, 5) = TStr(sfitcons(i).B(0))
                                .Item(LastRow, 6) = TStr(sfitcons(i).L0(0))
                                .Item(LastRow, 7) = TStr(sfitcons(i).ITHR(0))
                                .Item(LastRow, 8) = TStr(sfitcons(i).LTHR(0))
                            End With
                        End If
                        ' MCL collected until now -> generate fit values (including model variables)

                        If Pfx = "" Then
                            Pfx = "_"
                            SumTitles = SumTitles & "'"
                        Else
                            SumTitles = SumTitles & ", " & Pfx & "'"
                        End If

                        If chPlotData.CheckState Then
                            With FWintern.ItemList
                                ' i serves as both grid row and item index, which holds only
                                ' because Load added row i for item i. Values here are appended in
                                ' item order, item i first, the reverse of the order Load passed
                                ' to the fit.
                                SumMessung = SumMessung & "[" & .Item(i, 5 + j)
                                SumFit = SumFit & "[" & .Item(i, "Response")
                                For IT = Anz To .ItemCount - 1
                                    If VB.Val(.Item(IT, "El Left")) = El(0) And _
                                        VB.Val(.Item(IT, "El Right")) = El(1) And _
                                        .Item(IT, "Pulse Train Prefix") & "_" & .Item(IT, "Parameters") = Pfx Then
                                        SumMessung = SumMessung & ";" & .Item(IT, 5 + j)
                                        SumFit = SumFit & ";" & .Item(IT, "Response")
                                    End If
                                Next IT
                            End With
                            SumMessung = SumMessung & "] "
                            SumFit = SumFit & "] "
                        Else
                            ' An empty group keeps one entry per selected row, so the data groups
                            ' stay aligned with the titles when data plotting is off.
                            SumMessung = SumMessung & "[] "
                            SumFit = SumFit & "[] "
                        End If
                    End If
                Next i
                ' One plot call covers all selected rows. It runs even with none selected, before
                ' the "No item selected" check below.
                sCmd = "PlotFitModPowerFct(stimPar, {" & SumTitles & "}, [" & SumTHR & "], [" & SumMCL & "], [" & sA & "], [" & sB & "], [" & sITHR & "], [" & sLTHR & "], {" & SumMessung & "}, {" & SumFit & "});"
                sErr = STIM.Matlab(sCmd)
                If Len(sErr) Then GoTo Err

            Case ExpTypes.ltLoudSca2D
                For i = 0 To ElDataGrid.RowCount - 1
                    If ElDataGrid.Item("SelectToFit", i).Value Then
                        El(0) = VB.Val(ElDataGrid.Item("ElLeft", i).Value)
                        El(1) = VB.Val(ElDataGrid.Item("ElRight", i).Value)
                        Pfx = ElDataGrid.Item("PulseTrainSpec", i).Value
                        With frmRes.ResultList
                            LastRow = LastRow + 1
                            .ItemCount = LastRow + 1
                            .Item(LastRow, "Index") = TStr(LastRow + 1)
                            .Item(LastRow, "El Left") = TStr(El(0))
                            .Item(LastRow, "El Right") = TStr(El(1))
                            .Item(LastRow, "Fit Type") = "2"
                            .Item(LastRow, "Pulse Train Spec") = Pfx
                        End With

                        ' MCL collected until now -> generate fit values (including model variables)
                        SumTHR = gfreqParL(El(0) - 1).sTHR & ";" & gfreqParR(El(1) - 1).sTHR
                        ' Unlike the single-side case, these strings are replaced for each row,
                        ' not accumulated, and always hold a left;right pair taken from slots 0
                        ' and 1.
                        SumMCL = gfreqParL(El(0) - 1).sMCL & ";" & gfreqParR(El(1) - 1).sMCL
                        sA = TStr(sfitcons(i).A(0)) & ";" & TStr(sfitcons(i).A(1))
                        sB = TStr(sfitcons(i).B(0)) & ";" & TStr(sfitcons(i).B(1))
                        sITHR = TStr(sfitcons(i).ITHR(0)) & ";" & TStr(sfitcons(i).ITHR(1))
                        sLTHR = TStr(sfitcons(i).LTHR(0)) & ";" & TStr(sfitcons(i).LTHR(1))
                        With frmRes.ResultList
                            ' Columns 4 to 13 follow the AddCol order: left A, B, L0, right A, B,
                            ' L0, then left I_THR, L_THR and right I_THR, L_THR.
                            .Item(LastRow, 4) = TStr(sfitcons(i).A(0))
                            .Item(LastRow, 5) = TStr(sfitcons(i).B(0))
                            .Item(LastRow, 6) = TStr(sfitcons(i).L0(0))
                            .Item(LastRow, 7) = TStr(sfitcons(i).A(1))
                            .Item(LastRow, 8) = TStr(sfitcons(i).B(1))
                            .Item(LastRow, 9) = TStr(sfitcons(i).L0(1))
                            .Item(LastRow, 10) = TStr(sfitcons(i).ITHR(0))
                            .Item(LastRow, 11) = TStr(sfitcons(i).LTHR(0))
                            .Item(LastRow, 12) = TStr(sfitcons(i).ITHR(1))
                            .Item(LastRow, 13) = TStr(sfitcons(i).LTHR(1))
                        End With

                        If Pfx = "" Then
                            Pfx = "_"
                            ' Two titles, one per side. With El Left 2, El Right 5 and no prefix,
                            ' this gives 'bin El Left: 2','bin El Right: 5'.
                            SumTitles = "'bin El Left: " & TStr(El(0)) & "','bin El Right: " & TStr(El(1)) & "'"
                        Else
                            SumTitles = "'bin El Left: " & TStr(El(0)) & ", " & Pfx & "','bin El Right: " & TStr(El(1)) & ", " & Pfx & "'"
                        End If

                        If chPlotData.CheckState Then
                            With FWintern.ItemList
                                ' Amplitudes are read by column name here, and one Response vector
                                ' is shared by both sides.
                                Amp1 = .Item(i, "Amp Left")
                                Amp2 = .Item(i, "Amp Right")
                                SumFit = .Item(i, "Response")
                                For IT = Anz To .ItemCount - 1
                                    If VB.Val(.Item(IT, "El Left")) = El(0) And _
                                        VB.Val(.Item(IT, "El Right")) = El(1) And _
                                        .Item(IT, "Pulse Train Prefix") & "_" & .Item(IT, "Parameters") = Pfx Then
                                        Amp1 = Amp1 & ";" & .Item(IT, "Amp Left")
                                        Amp2 = Amp2 & ";" & .Item(IT, "Amp Right")
                                        SumFit = SumFit & ";" & .Item(IT, "Response")
                                    End If
                                Next IT
                            End With
                        Else
                            Amp1 = ""
                            Amp2 = ""
                            SumFit = ""
                        End If

                        ' Each selected row gets its own plot call, and the first failing call
                        ' stops the loop.
                        sCmd = "PlotFitModPowerFctBin(stimPar, {" & SumTitles & "}, [" & SumTHR & "], [" & SumMCL & "], [" & sA & "], [" & sB & "], [" & sITHR & "], [" & sLTHR & "], {[" & Amp1 & "], [" & Amp2 & "]}, [" & SumFit & "]);"
                        sErr = STIM.Matlab(sCmd)
                        If Len(sErr) Then GoTo Err

                    End If

                Next i
        End Select

        ' Applies to both types, after any plotting, so the plot calls above may already have run.
        If (frmRes.ResultList.ItemCount = 0) Then
            sErr = "No item selected!"
            GoTo Err
        End If

        If (frmRes.ResultList.ItemCount > 0) Then
            frmRes.Show()
            frmRes.ResultList.SetOptimalColWidth()
            frmRes.Width = 1000
        End If

Exit Sub
' Errors here show a message prefixed "cmdPlot: " and leave this form open. The result form is not
' shown.
Err:
        MsgBox("cmdPlot: " & sErr)
Exit Sub
    End Sub

End Class
