''' <summary>The "Fit Modified Power Function" dialog, opened from the main window.</summary>
Public Class ModPowerFctTests
    ''' <summary>
    ''' Start closes other windows and clears the log and engine output, so each test sees only what
    ''' this dialog produced.
    ''' </summary>
    Private Function OpenDialog(ByVal Example As String) As frmModPowerFct
        Start(Example)
        Return Open(Of frmModPowerFct)(Main().cmdModPowerFct)
    End Function

    <Fact>
    Public Sub LoadFitsEachSingleEarConditionWithItsRepeats()
        Dim Dialog As frmModPowerFct = OpenDialog("loudsca.ini")
        Assert.Equal(3, Dialog.ElDataGrid.RowCount)
        Assert.Equal("7", Dialog.ElDataGrid.Item("ElRight", 1).Value)
        Assert.Contains("[results,err] = FitAdaptModPowerFct([160;140;120;100], [35;25;15;5]);", Engine.ToString())
        Assert.Contains("[results,err] = FitAdaptModPowerFct([190;170;150;130], [40;30;20;10]);", Engine.ToString())
        Assert.Equal({"ITHR was lower than 0, ITHR and THR were set to 0"}, Main().lstLog.Items.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub LoadFitsBothSidesOfEachBinauralCondition()
        Dim Dialog As frmModPowerFct = OpenDialog("loudsca2d.ini")
        Assert.Equal(2, Dialog.ElDataGrid.Rows.GetRowCount(DataGridViewElementStates.Visible))
        Assert.Contains("results = FitAdaptModPowerFct([40;30;20;10], [35;25;15;5]);", Engine.ToString())
        Assert.Contains("results = FitAdaptModPowerFct([42;32;22;12], [35;25;15;5]);", Engine.ToString())
        Assert.Equal(4, Split(Engine.ToString(), "FitAdaptModPowerFct").Length - 1)
    End Sub

    <Fact>
    Public Sub EngineErrorIsShownAndClosesTheDialog()
        Start("loudsca.ini")
        FWintern.ItemList.Item(3, "Amp Left") = "100"
        FWintern.ItemList.Item(6, "Amp Left") = "100"
        FWintern.ItemList.Item(9, "Amp Left") = "100"
        Dim Dialog As frmModPowerFct = Nothing
        ' Answering closes the error box from a timer, since the modal box would otherwise block
        ' the click.
        Dim Texts As List(Of String) = Answering(Sub() Dialog = Open(Of frmModPowerFct)(Main().cmdModPowerFct))
        Assert.Single(Texts)
        Assert.StartsWith("??? Error using ==> FitAdaptModPowerFct", Texts(0))
        ' Open returns Nothing when no undisposed frmModPowerFct remains, so the error is expected
        ' to close the dialog.
        Assert.Null(Dialog)
    End Sub

    <Fact>
    Public Sub SelectAllTicksAndClearsEveryRow()
        Dim Dialog As frmModPowerFct = OpenDialog("loudsca.ini")
        Dialog.chSelectAll.CheckState = CheckState.Checked
        Assert.All(Dialog.ElDataGrid.Rows.Cast(Of DataGridViewRow)(), Sub(Row) Assert.True(CBool(Row.Cells("SelectToFit").Value)))
        Dialog.chSelectAll.CheckState = CheckState.Unchecked
        Assert.All(Dialog.ElDataGrid.Rows.Cast(Of DataGridViewRow)(), Sub(Row) Assert.False(CBool(Row.Cells("SelectToFit").Value)))
    End Sub

    <Fact>
    Public Sub ShowListsAndPlotsTheTickedSingleEarFits()
        Dim Dialog As frmModPowerFct = OpenDialog("loudsca.ini")
        Dialog.ElDataGrid.Item("SelectToFit", 1).Value = True
        Dialog.ElDataGrid.Item("SelectToFit", 2).Value = True
        Dialog.cmdShow.PerformClick()
        Dim Result As frmResult = Application.OpenForms.OfType(Of frmResult)().Single()
        Assert.Equal("Summarized results", Result.Text)
        With Result.ResultList
            Assert.Equal(2, .ItemCount)
            ' From [190;170;150;130] against [40;30;20;10]: A = 30/60 = 0.5, B = 25 - 0.5*160 =
            ' -55, L0 = 0.5*190 - 55 = 40, ITHR = 55/0.5 = 110, LTHR = 0.5*130 - 55 = 10.
            Assert.Equal({"1", "0", "7", "2", "0.5", "-55", "40", "110", "10", "PT_p2"}, Enumerable.Range(0, 10).Select(Function(c) .Item(0, c)))
            ' The second ticked fit has A = 0.5 and B = 5, so its ITHR of -10 is cut to 0, and its
            ' LTHR with it.
            Assert.Equal("0", .Item(1, "Fit I_THR"))
        End With
        ' Each list starts with an empty entry, so the exact text pins the leading comma or
        ' semicolon, and the data cells stay {[] [] } while chPlotData is off.
        Assert.Contains("PlotFitModPowerFct(stimPar, {,'El Right: 7, PT_p2','El Left: 3'}, [;102;104], [;202;204], [;0.5;0.5], [;-55;5], [;110;0], [;10;0], {[] [] }, {[] [] });", Engine.ToString())

        Dialog.chPlotData.CheckState = CheckState.Checked
        Dialog.cmdShow.PerformClick()
        Assert.Contains("{[130;150;170;190] [10;20;30;40] }, {[10;20;30;40] [10;15;20;25] });", Engine.ToString())
    End Sub

    <Fact>
    Public Sub ShowPlotsEachTickedBinauralRow()
        Dim Dialog As frmModPowerFct = OpenDialog("loudsca2d.ini")
        Dialog.chSelectAll.CheckState = CheckState.Checked
        Dialog.chPlotData.CheckState = CheckState.Checked
        Dialog.cmdShow.PerformClick()
        Assert.Equal(2, Split(Engine.ToString(), "PlotFitModPowerFctBin").Length - 1)
        Assert.Contains("PlotFitModPowerFctBin(stimPar, {'bin El Left: 6','bin El Right: 8'}, [110;104], [210;204], [1;1], [-7;-2], [7;2], [8;8], {[115;135;155;175], [100;120;140;160]}, [8;18;28;38]);", Engine.ToString())
        With Application.OpenForms.OfType(Of frmResult)().Single().ResultList
            Assert.Equal({"1", "-5", "35", "1", "-7", "35", "5", "5", "7", "5"}, Enumerable.Range(4, 10).Select(Function(c) .Item(0, c)))
        End With
    End Sub

    <Fact>
    Public Sub ShowWithNoRowTickedSaysSo()
        Dim Dialog As frmModPowerFct = OpenDialog("loudsca.ini")
        ' With nothing ticked the dialog shows only this message and opens no result window.
        Assert.Equal({"cmdPlot: No item selected!"}, Answering(Sub() Dialog.cmdShow.PerformClick()))
        Assert.Empty(Application.OpenForms.OfType(Of frmResult)())
    End Sub
End Class
