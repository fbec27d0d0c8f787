Option Strict Off
Option Explicit On
''' <summary>
''' The link to the MATLAB engine, reached through its automation interface. Each function returns
''' "" when the engine did what was asked, else the engine's output or the error's message.
''' </summary>
Module STIM
    Private Engine As Object

    Private Function MatlabEngine() As Object
        If Engine Is Nothing Then Engine = CreateObject("Matlab.Application")
        Return Engine
    End Function

    ''' <summary>Runs one command in the engine and returns the text that the engine printed.</summary>
    Public Function Matlab(ByVal Command As String) As String
        Try
            Return MatlabEngine().Execute(Command)
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>Rows (M1) and columns (M2) of a variable in the engine's workspace.</summary>
    Public Function MatlabGetMatrixSize(ByVal Name As String, ByRef M1 As Integer, ByRef M2 As Integer) As String
        Try
            Dim Value As Object = MatlabEngine().GetVariable(Name, "base")
            If IsArray(Value) Then
                M1 = UBound(Value, 1) + 1
                M2 = UBound(Value, 2) + 1
            Else
                M1 = 1
                M2 = 1
            End If
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>Fills Mat, already dimensioned to the variable's size, with the variable's values.</summary>
    Public Function MatlabGetRealMatrix2(ByVal Name As String, ByRef Mat(,) As Double) As String
        Dim Imag(UBound(Mat, 1), UBound(Mat, 2)) As Double
        Try
            MatlabEngine().GetFullMatrix(Name, "base", Mat, Imag)
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
End Module
