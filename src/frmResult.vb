Option Strict Off
Option Explicit On
''' <summary>A window that shows a list of results.</summary>
Friend Class frmResult
    Inherits System.Windows.Forms.Form

    Public ResultList As clsItemList

    ''' <summary>Makes the empty list and shows it in the window.</summary>
    Public Sub Init()
        ResultList = New clsItemList With {.Dock = DockStyle.Fill, .ReadOnly = True}
        Controls.Add(ResultList)
    End Sub
End Class
