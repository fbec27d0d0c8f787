' Stand-in for MATLAB, which the program reaches through its automation interface
' (CreateObject("Matlab.Application")), and for the engine's own fit and plot scripts. It keeps the
' workspace variables and prints every command it executes, as the engine's command window would.
' FitAdaptModPowerFct fits the least-squares line r = A*x + B in place of the modified power
' function; the PlotFit functions draw nothing.
Imports System.Text.RegularExpressions

<System.Runtime.InteropServices.ProgId("Matlab.Application")>
Public Class MatlabApplication
    Private Variables As New Dictionary(Of String, Double(,))

    Public Function Execute(ByVal Command As String) As String
        Console.WriteLine(">> " & Command)
        Dim Output As String = Run(Command)
        If Output <> "" Then Console.WriteLine(Output)
        Return Output
    End Function

    ''' <summary>Returns the variable as the engine does: a 1x1 matrix as a plain number.</summary>
    Public Function GetVariable(ByVal Name As String, ByVal Workspace As String) As Object
        Dim Value As Double(,) = Lookup(Name)
        If Value.Length = 1 Then Return Value(0, 0)
        Return Value
    End Function

    Public Sub GetFullMatrix(ByVal Name As String, ByVal Workspace As String, ByRef XReal(,) As Double, ByRef XImag(,) As Double)
        Dim Value As Double(,) = Lookup(Name)
        For i As Integer = 0 To Value.GetUpperBound(0)
            For j As Integer = 0 To Value.GetUpperBound(1)
                XReal(i, j) = Value(i, j)
                XImag(i, j) = 0
            Next j
        Next i
    End Sub

    Private Function Lookup(ByVal Name As String) As Double(,)
        If Not Variables.ContainsKey(Name) Then Throw New ArgumentException("Undefined variable '" & Name & "'.")
        Return Variables(Name)
    End Function

    Private Function Run(ByVal Command As String) As String
        Dim Fit As Match = Regex.Match(Command, "^\s*(?:\[\s*(\w+)\s*,\s*(\w+)\s*\]|(\w+))\s*=\s*FitAdaptModPowerFct\(\s*\[([^\]]*)\]\s*,\s*\[([^\]]*)\]\s*\)\s*;?\s*$")
        If Fit.Success Then
            If Fit.Groups(3).Success Then Return FitLine(Fit.Groups(3).Value, "", Fit.Groups(4).Value, Fit.Groups(5).Value)
            Return FitLine(Fit.Groups(1).Value, Fit.Groups(2).Value, Fit.Groups(4).Value, Fit.Groups(5).Value)
        End If
        Dim Name As String = Regex.Match(Command, "^\s*(?:[^=(]*=)?\s*(\w*)").Groups(1).Value
        Select Case Name
            Case "PlotFit", "PlotFitBin", "PlotFitModPowerFct", "PlotFitModPowerFctBin"
                Return ""
        End Select
        Return "??? Undefined function or variable '" & Name & "'."
    End Function

    ''' <summary>
    ''' Stores [A; B; L0; ITHR; LTHR] under ResultName and, if ErrName is given, 1 there when a
    ''' negative ITHR was set (with LTHR) to 0, else 0.
    ''' </summary>
    Private Function FitLine(ByVal ResultName As String, ByVal ErrName As String, ByVal Levels As String, ByVal Responses As String) As String
        Dim x() As Double = Vector(Levels), r() As Double = Vector(Responses)
        If x.Length <> r.Length OrElse x.Distinct().Count() < 2 Then
            Return "??? Error using ==> FitAdaptModPowerFct" & vbLf & "At least two distinct levels, each with a response, are needed."
        End If
        Dim mx As Double = x.Average(), mr As Double = r.Average(), Sxx As Double = 0, Sxr As Double = 0
        For i As Integer = 0 To x.Length - 1
            Sxx += (x(i) - mx) ^ 2
            Sxr += (x(i) - mx) * (r(i) - mr)
        Next i
        Dim A As Double = Sxr / Sxx, B As Double = mr - A * mx
        Dim ITHR As Double = -B / A, LTHR As Double = A * x.Min() + B, Err As Double = 0
        If ITHR < 0 Then
            ITHR = 0
            LTHR = 0
            Err = 1
        End If
        Variables(ResultName) = New Double(,) {{A}, {B}, {A * x.Max() + B}, {ITHR}, {LTHR}}
        If ErrName <> "" Then Variables(ErrName) = New Double(,) {{Err}}
        Return ""
    End Function

    Private Function Vector(ByVal Entries As String) As Double()
        Return Entries.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(s) Val(s)).ToArray()
    End Function
End Class
