Imports System.Reflection
Imports System.Threading

''' <summary>
''' Runs the program's forms in a test: pumps their messages, and closes the message boxes that
''' they show (from any thread), recording each box's text.
''' </summary>
Friend Module Ui
    Private ReadOnly Shown As New List(Of String)
    Private ReadOnly Handled As New Dictionary(Of Form, Date)
    Private ReadOnly Showing As New Dictionary(Of Form, Date)
    Private Closer As Thread

    ''' <summary>The texts of the boxes closed since the last call of Forget.</summary>
    Friend Function Messages() As List(Of String)
        SyncLock Shown
            Return New List(Of String)(Shown)
        End SyncLock
    End Function

    Friend Sub Forget()
        SyncLock Shown
            Shown.Clear()
        End SyncLock
    End Sub

    ''' <summary>Pumps messages until a box that starts with the text was closed.</summary>
    Friend Sub Expect(ByVal text As String)
        If Not Pump(Function() Messages().Any(Function(m) m.StartsWith(text))) Then
            Assert.True(False, "No message box: " & text & "; boxes seen: " & String.Join(" | ", Messages()))
        End If
    End Sub

    ''' <summary>
    ''' Pumps until no message box has been open for a moment. Under Mono a box that another thread
    ''' closes posts a quit message to this thread, and the next dialog shown here would end at once;
    ''' pumping takes that message first.
    ''' </summary>
    Friend Sub Settle()
        Dim quiet As Date = Now.AddMilliseconds(300)
        Pump(Function()
                 Try
                     If Application.OpenForms.Cast(Of Form).ToList().Any(Function(f) f.GetType().Name = "MessageBoxForm") Then quiet = Now.AddMilliseconds(300)
                 Catch ex As InvalidOperationException
                     quiet = Now.AddMilliseconds(300)
                 End Try
                 Return Now > quiet
             End Function)
    End Sub

    Friend Sub StartClosingMessageBoxes()
        If Closer IsNot Nothing Then Return
        Closer = New Thread(AddressOf CloseLoop) With {.IsBackground = True}
        Closer.Start()
    End Sub

    Private Sub CloseLoop()
        Dim textField As FieldInfo = Nothing
        Do
            Thread.Sleep(50)
            Try
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                    ' A file dialog is shown again later: it is handled again once it had time to close.
                    If Not f.Visible OrElse Not f.Modal OrElse (Handled.ContainsKey(f) AndAlso Now < Handled(f).AddSeconds(2)) Then Continue For
                    Dim accept As Button = FindButton(f)
                    If accept IsNot Nothing Then
                        ' A file dialog: once it is up, take the file name that the test set on it.
                        If Not Showing.ContainsKey(f) Then Showing(f) = Now
                        If Now < Showing(f).AddMilliseconds(500) Then Continue For
                        Showing.Remove(f)
                        Handled(f) = Now
                        f.BeginInvoke(Sub() accept.PerformClick())
                        Continue For
                    End If
                    Handled(f) = Now
                    If f.GetType().Name <> "MessageBoxForm" Then Continue For
                    If textField Is Nothing Then textField = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                    SyncLock Shown
                        Shown.Add(CStr(textField.GetValue(f)))
                    End SyncLock
                    ' Yes closes a box that only informs, and answers a question with Yes.
                    Dim box As Form = f
                    box.BeginInvoke(Sub() box.DialogResult = DialogResult.Yes)
                Next
            Catch ex As Exception
                ' A form changed or closed while it was read: read them again.
            End Try
        Loop
    End Sub

    Private Function FindButton(ByVal parent As Control) As Button
        For Each child As Control In parent.Controls
            Dim found As Button = TryCast(child, Button)
            If found IsNot Nothing AndAlso (found.Text = "Open" OrElse found.Text = "Save") Then Return found
            found = FindButton(child)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>Pumps messages until the condition holds; False after the time limit.</summary>
    Friend Function Pump(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 30) As Boolean
        Dim limit As Date = Now.AddSeconds(seconds)
        Do Until condition()
            If Now > limit Then Return False
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
        Return True
    End Function
End Module
