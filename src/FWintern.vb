Option Strict Off
Option Explicit On
''' <summary>The program's start and what its parts share.</summary>
Module FWintern
    ''' <summary>The experiment's item list, shown in the main window.</summary>
    Public ItemList As New clsItemList

    ''' <summary>The number as text with a '.' decimal point and no blanks, as engine commands take it.</summary>
    Public Function TStr(ByVal Value As Double) As String
        Return Value.ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>Takes the experiment's settings file as its one argument.</summary>
    <STAThread()> Public Sub Main(ByVal Args() As String)
        If Args.Length > 0 Then INISettings.ReadINI(Args(0))
        Application.Run(frmMain)
    End Sub
End Module
