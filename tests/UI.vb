Imports System.IO
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program as a user does: starts it on an example, opens the dialogs from the main
''' window, answers message boxes, and reads what the engine stand-in printed.
''' </summary>
Module UI
    Public Engine As New StringWriter

    Public Function Main() As frmMain
        Return Global.ExpSuite.My.MyProject.Forms.frmMain
    End Function

    ''' <summary>Loads the example as the start does and shows the main window, with no other window open.</summary>
    Public Sub Start(ByVal Example As String)
        For Each Open As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not TypeOf Open Is frmMain Then Open.Dispose()
        Next
        INISettings.ReadINI(Path.Combine("examples", Example))
        Main().lstLog.Items.Clear()
        Main().Show()
        Engine.GetStringBuilder().Clear()
        Console.SetOut(Engine)
    End Sub

    ''' <summary>Clicks the button and returns the window of type T that is open then, or Nothing.</summary>
    Public Function Open(Of T As Form)(ByVal Button As Button) As T
        Button.PerformClick()
        Return Application.OpenForms.OfType(Of T)().LastOrDefault(Function(f) Not f.IsDisposed)
    End Function

    ''' <summary>Runs Action, closing each message box that it shows, and returns their texts.</summary>
    Public Function Answering(ByVal Action As Action) As List(Of String)
        Dim Texts As New List(Of String)
        Dim Clock As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler Clock.Tick, Sub()
                                   For Each Box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                                       Texts.Add(CStr(Box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Box)))
                                       Box.Close()
                                   Next
                               End Sub
        Clock.Start()
        Try
            Action()
        Finally
            Clock.Dispose()
        End Try
        Return Texts
    End Function
End Module
