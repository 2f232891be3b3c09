<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Drives the dialogs as a user does: named controls, raised events, clicked buttons, answered messages.
Module Ui
    Function Ctl(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    ' Raises a control's event through its protected On... method (LostFocus, Scroll).
    Sub Raise(ByVal c As Control, ByVal onMethod As String)
        c.GetType().GetMethod(onMethod, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {EventArgs.Empty})
    End Sub

    ' Runs action; every message box it opens is answered with its first button (Yes / OK). Returns whether one opened.
    Function Answer(ByVal action As Action) As Boolean
        Dim shown As Boolean, t As New Timer
        t.Interval = 100
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.Modal Then shown = True : f.Controls.OfType(Of Button)().First().PerformClick() : Return
                               Next
                           End Sub
        t.Start()
        action()
        t.Stop()
        Return shown
    End Function
End Module
