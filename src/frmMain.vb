Option Strict Off
Option Explicit On
''' <summary>
''' The main window: the experiment's item list, the log, and the buttons that open the fit and
''' plot dialogs.
''' </summary>
Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Friend WithEvents, so the Handles clauses below wire the buttons and the tests can click
    ''' them and read the log.
    ''' </summary>
    Friend WithEvents lstLog As ListBox
    Friend WithEvents cmdModPowerFct As Button
    Friend WithEvents cmdSelectPlots As Button

    Public Sub New()
        Dim Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 40}
        lstLog = New ListBox With {.Dock = DockStyle.Bottom, .Height = 120, .Name = "lstLog"}
        cmdModPowerFct = New Button With {.Text = "Fit Modified Power Function", .AutoSize = True, .Name = "cmdModPowerFct"}
        cmdSelectPlots = New Button With {.Text = "Select Plots", .AutoSize = True, .Name = "cmdSelectPlots"}
        Buttons.Controls.Add(cmdModPowerFct)
        Buttons.Controls.Add(cmdSelectPlots)
        ' ItemList is the one shared list that ReadINI fills, so this window shows whichever
        ' settings file was read.
        FWintern.ItemList.Dock = DockStyle.Fill
        ' Controls added later are docked first, so the log and button bar claim their edges
        ' before the list fills what remains.
        Controls.Add(FWintern.ItemList)
        Controls.Add(lstLog)
        Controls.Add(Buttons)
        ClientSize = New Size(800, 500)
        Name = "frmMain"
        Text = "ExpSuite"
    End Sub

    ''' <summary>
    ''' Each click opens a new non-modal dialog, so several may be open at once.
    ''' </summary>
    Private Sub cmdModPowerFct_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModPowerFct.Click
        Dim frm As New frmModPowerFct
        frm.Show()
    End Sub

    Private Sub cmdSelectPlots_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectPlots.Click
        Dim frm As New frmSelectPlots
        frm.Show()
    End Sub
End Class
