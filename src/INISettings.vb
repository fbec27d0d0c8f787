Option Strict Off
Option Explicit On
Imports System.IO

''' <summary>The kinds of experiment. ltLoudSca and ltLoudVSgap are single-ear, ltLoudSca2D is binaural.</summary>
Public Enum ExpTypes
    ltLoudSca = 0
    ltLoudSca2D = 1
    ltLoudVSgap = 2
End Enum

''' <summary>
''' The experiment's settings, read from its settings file: Key=Value lines with ExpType, ItemList
''' (the item list's path, relative to the settings file) and THR Left, MCL Left, THR Right,
''' MCL Right (values separated by ';', electrode 1 first).
''' </summary>
Module INISettings
    Public Structure FreqPar
        Dim sTHR As Double
        Dim sMCL As Double
    End Structure

    Public glExpType As Integer
    ''' <summary>Per electrode of each side; electrode n is at index n-1.</summary>
    Public gfreqParL() As FreqPar
    Public gfreqParR() As FreqPar

    ''' <summary>Reads the settings file, then loads the item list that it names.</summary>
    Public Sub ReadINI(ByVal FileName As String)
        Dim Pos As Integer, Value As String, ListFile As String = ""
        gfreqParL = Nothing
        gfreqParR = Nothing
        For Each Line As String In File.ReadAllLines(FileName)
            Pos = Line.IndexOf("="c)
            If Pos < 0 Then Continue For
            Value = Line.Substring(Pos + 1).Trim()
            Select Case Line.Substring(0, Pos).Trim()
                Case "ExpType" : glExpType = CInt(Val(Value))
                Case "ItemList" : ListFile = Path.Combine(Path.GetDirectoryName(Path.GetFullPath(FileName)), Value)
                Case "THR Left" : SetFreqPar(gfreqParL, Value, False)
                Case "MCL Left" : SetFreqPar(gfreqParL, Value, True)
                Case "THR Right" : SetFreqPar(gfreqParR, Value, False)
                Case "MCL Right" : SetFreqPar(gfreqParR, Value, True)
            End Select
        Next
        If ListFile <> "" Then LoadItemList(ListFile)
    End Sub

    Private Sub SetFreqPar(ByRef Par() As FreqPar, ByVal Values As String, ByVal IsMCL As Boolean)
        Dim v() As String = Values.Split(";"c)
        If Par Is Nothing OrElse Par.Length < v.Length Then ReDim Preserve Par(v.Length - 1)
        For i As Integer = 0 To v.Length - 1
            If IsMCL Then Par(i).sMCL = Val(v(i)) Else Par(i).sTHR = Val(v(i))
        Next i
    End Sub

    ''' <summary>The item list is CSV: ',' between values, the first line the column names.</summary>
    Private Sub LoadItemList(ByVal FileName As String)
        Dim Lines() As String = File.ReadAllLines(FileName).Where(Function(l) l.Trim() <> "").ToArray()
        Dim Values() As String
        With FWintern.ItemList
            .Columns.Clear()
            For Each Name As String In Lines(0).Split(","c)
                .AddCol(Name.Trim(), clsItemList.ItemListFlags.ifString, "", 0, 0)
            Next
            .ItemCount = Lines.Length - 1
            For i As Integer = 1 To Lines.Length - 1
                Values = Lines(i).Split(","c)
                For j As Integer = 0 To Values.Length - 1
                    .Item(i - 1, j) = Values(j).Trim()
                Next j
            Next i
            .SetOptimalColWidth()
        End With
    End Sub
End Module
