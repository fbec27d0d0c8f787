''' <summary>
''' Checks that Start reads the binaural settings file with its per-electrode THR and MCL values,
''' loads its item list and puts that list in the main window.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub StartLoadsSettingsAndItemList()
        Start("loudsca2d.ini")
        Assert.Equal(ExpTypes.ltLoudSca2D, CType(INISettings.glExpType, ExpTypes))
        Assert.Equal(104.0, INISettings.gfreqParL(2).sTHR)
        Assert.Equal(196.0, INISettings.gfreqParR(3).sMCL)
        With FWintern.ItemList
            Assert.Equal(16, .ItemCount)
            Assert.Equal("6", .Item(3, "El Left"))
            Assert.Equal("38", .Item(15, 9))
        End With
        Assert.Same(Main(), FWintern.ItemList.FindForm())
    End Sub
End Class
