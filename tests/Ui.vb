Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives modal windows: each step runs from a one-shot timer inside the message loop of the window
''' that is open then. A failing step closes every window, and Run rethrows its exception.
''' </summary>
Friend Module Ui
    Private m_Failure As Exception

    Public Sub Later(ByVal action As Action, Optional ByVal intMilliseconds As Integer = 300)
        Dim t As New Timer With {.Interval = intMilliseconds}
        AddHandler t.Tick, Sub()
                               t.Dispose()
                               Try
                                   action()
                               Catch ex As Exception
                                   If m_Failure Is Nothing Then m_Failure = ex
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).Reverse().ToList()
                                       f.Close()
                                   Next
                               End Try
                           End Sub
        t.Start()
    End Sub

    Public Sub Run(ByVal show As Action)
        m_Failure = Nothing
        show()
        If m_Failure IsNot Nothing Then Throw New Exception("A step in a window failed", m_Failure)
    End Sub

    ''' <summary>
    ''' The window opened last.
    ''' </summary>
    Public Function TopForm() As Form
        Return Application.OpenForms(Application.OpenForms.Count - 1)
    End Function

    Public Function Find(Of T As Control)(ByVal parent As Control, ByVal strName As String) As T
        Return CType(parent.Controls.Find(strName, True)(0), T)
    End Function

    ''' <summary>
    ''' Waits for a message box, closes it and hands its text on (Mono's message box window keeps
    ''' it in msgbox_text).
    ''' </summary>
    Public Sub OnMessage(ByVal action As Action(Of String))
        Later(Sub()
                  Dim f As Form = TopForm()
                  Dim field As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                  If field Is Nothing Then
                      OnMessage(action)
                  Else
                      f.Close()
                      action(CStr(field.GetValue(f)))
                  End If
              End Sub)
    End Sub

    ''' <summary>
    ''' Clicks a toolbar button.
    ''' </summary>
    Public Sub Press(ByVal bar As ToolBar, ByVal button As ToolBarButton)
        GetType(ToolBar).GetMethod("OnButtonClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(bar, {New ToolBarButtonClickEventArgs(button)})
    End Sub
End Module
