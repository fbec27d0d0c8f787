Option Strict Off
Option Explicit On
''' <summary>
''' A list of rows (items) under named columns, shown on screen. Every value is text; a column is
''' named by its header or numbered from 0.
''' </summary>
Public Class clsItemList
    Inherits DataGridView

    Public Enum ItemListFlags
        ifString
    End Enum

    Public Sub New()
        AllowUserToAddRows = False
        AllowUserToDeleteRows = False
    End Sub

    Public Shadows Property Item(ByVal Row As Integer, ByVal Column As String) As String
        Get
            Return CStr(MyBase.Item(Column, Row).Value)
        End Get
        Set(ByVal Value As String)
            MyBase.Item(Column, Row).Value = Value
        End Set
    End Property

    Public Shadows Property Item(ByVal Row As Integer, ByVal Column As Integer) As String
        Get
            Return CStr(MyBase.Item(Column, Row).Value)
        End Get
        Set(ByVal Value As String)
            MyBase.Item(Column, Row).Value = Value
        End Set
    End Property

    ''' <summary>The number of items; setting it adds empty items at the end or drops the last ones.</summary>
    Public Property ItemCount() As Integer
        Get
            Return RowCount
        End Get
        Set(ByVal Value As Integer)
            RowCount = Value
        End Set
    End Property

    ''' <summary>Adds a text column at the end. This list keeps the last three arguments unused.</summary>
    Public Sub AddCol(ByVal Name As String, ByVal Flags As ItemListFlags, ByVal Format As String, ByVal Width As Integer, ByVal Precision As Integer)
        Columns(Columns.Add(Name, Name)).SortMode = DataGridViewColumnSortMode.NotSortable
    End Sub

    Public Sub SetOptimalColWidth()
        AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
    End Sub
End Class
