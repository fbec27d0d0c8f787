''' <summary>The "Select Plots" dialog, opened from the main window, and what both dialogs share.</summary>
Public Class SelectPlotsTests
    ''' <summary>
    ''' Start resets windows, log and engine output before the click, so Engine holds only this
    ''' dialog's commands.
    ''' </summary>
    Private Function OpenDialog(ByVal Example As String) As frmSelectPlots
        Start(Example)
        Return Open(Of frmSelectPlots)(Main().cmdSelectPlots)
    End Function

    <Fact>
    Public Sub PlotSendsTheTickedSingleEarFitsWithAllRepeats()
        Dim Dialog As frmSelectPlots = OpenDialog("loudsca.ini")
        Assert.Equal(3, Dialog.ElDataGrid.RowCount)
        Dialog.ElDataGrid.Item("SelectPlot", 0).Value = True
        Dialog.ElDataGrid.Item("SelectPlot", 1).Value = True
        Dialog.chPlotData.CheckState = CheckState.Checked
        Dialog.cmdPlot.PerformClick()
        Assert.Equal(">> PlotFit(stimPar, {,'El Left: 5, PT_p1','El Right: 7, PT_p2'}, [;108;102], [;208;202], [;0.5;0.5], [;-45;-55], {[100;120;140;160] [130;150;170;190] }, {[5;15;25;35] [10;20;30;40] });", Engine.ToString().Trim())
    End Sub

    <Fact>
    Public Sub PlotSendsEachTickedBinauralRowWithItsMonauralFits()
        Dim Dialog As frmSelectPlots = OpenDialog("loudsca2d.ini")
        With Dialog.ElDataGrid
            Assert.Equal(2, .RowCount)
            Assert.True(.Columns("monL").Visible And .Columns("monR").Visible)
            ' Row 0 lets only monL be changed, and row 1 only monR.
            Assert.Equal({False, True, True, False}, {.Item("monL", 0).ReadOnly, .Item("monR", 0).ReadOnly, .Item("monL", 1).ReadOnly, .Item("monR", 1).ReadOnly})
            .Item("SelectPlot", 0).Value = True
            .Item("monL", 0).Value = True
        End With
        Dialog.cmdPlot.PerformClick()
        ' 104 and 196 equal gfreqParL(2).sTHR and gfreqParR(3).sMCL as StartTests asserts, for
        ' left electrode 3 and right electrode 4; the ticked monL adds the 'mon El Left: 3' entry.
        Assert.Equal(">> PlotFitBin(stimPar, {'bin El Left: 3, PT_b1','bin El Right: 4, PT_b1','mon El Left: 3'}, [104;96], [204;196], [1;1], [-5;-7], {[], []}, [], [;0], [;1], [;-15]);", Engine.ToString().Trim())

        Dialog.ElDataGrid.Item("SelectPlot", 1).Value = True
        Dialog.chPlotData.CheckState = CheckState.Checked
        Dialog.cmdPlot.PerformClick()
        ' With chPlotData on, the data cells that were {[], []} and [] are filled.
        Assert.Contains("{[110;130;150;170], [120;140;160;180]}, [5;15;25;35], [;0]", Engine.ToString())
        ' Row 1 has no monaural box ticked, so its last three lists stay empty.
        Assert.Contains("{'bin El Left: 6','bin El Right: 8'}, [110;104], [210;204], [1;1], [-7;-2], {[115;135;155;175], [100;120;140;160]}, [8;18;28;38], [], [], []);", Engine.ToString())
    End Sub

    <Fact>
    Public Sub SelectAllLeavesLockedMonauralBoxesAlone()
        Dim Dialog As frmSelectPlots = OpenDialog("loudsca2d.ini")
        Dialog.chSelectAll.CheckState = CheckState.Checked
        With Dialog.ElDataGrid
            ' Select All ticks only boxes that are not read-only, so monR of row 0 and monL of row
            ' 1 stay False.
            Assert.Equal({True, True, True, False, False, True}, {CBool(.Item("SelectPlot", 0).Value), CBool(.Item("SelectPlot", 1).Value), CBool(.Item("monL", 0).Value), CBool(.Item("monR", 0).Value), CBool(.Item("monL", 1).Value), CBool(.Item("monR", 1).Value)})
            Dialog.chSelectAll.CheckState = CheckState.Unchecked
            ' Unticking also clears the monaural tick that Select All set.
            Assert.False(CBool(.Item("SelectPlot", 0).Value) Or CBool(.Item("monL", 0).Value))
        End With
    End Sub

    <Fact>
    Public Sub EitherDialogHasNoFitDataBeforeBlockThreeUnlessTypeTwoNorRowsWithoutBinauralItems()
        ' Both buttons are expected to apply the same block check.
        For Each Button As Button In {Main().cmdModPowerFct, Main().cmdSelectPlots}
            Start("loudsca.ini")
            ' Cutting the list to nine items brings up the message below for this experiment type.
            FWintern.ItemList.ItemCount = 9
            Assert.Equal({"No fit data available (at least blocks '0-3' must be recorded)."}, Answering(Sub() Button.PerformClick()))
            Assert.Same(Main(), Application.OpenForms.Cast(Of Form)().Single(Function(f) Not f.IsDisposed))
            ' Nothing reaches the engine when the check fails.
            Assert.Equal("", Engine.ToString())

            ' With the same nine items, ltLoudVSgap lets the dialog open with three rows.
            INISettings.glExpType = ExpTypes.ltLoudVSgap
            Assert.Equal(3, CType(Open(Of Form)(Button).Controls("ElDataGrid"), DataGridView).RowCount)

            ' A fresh Start restores the full single-ear list, which read as ltLoudSca2D gives no
            ' rows.
            Start("loudsca.ini")
            INISettings.glExpType = ExpTypes.ltLoudSca2D
            Assert.Equal(0, CType(Open(Of Form)(Button).Controls("ElDataGrid"), DataGridView).RowCount)
        Next
    End Sub

    <Fact>
    Public Sub CancelClosesEitherDialog()
        Dim Dialog As frmSelectPlots = OpenDialog("loudsca.ini")
        Dialog.cmdCancel.PerformClick()
        Assert.True(Dialog.IsDisposed)
        Dim Fit As frmModPowerFct = Open(Of frmModPowerFct)(Main().cmdModPowerFct)
        Fit.cmdCancel.PerformClick()
        Assert.True(Fit.IsDisposed)
    End Sub
End Class
