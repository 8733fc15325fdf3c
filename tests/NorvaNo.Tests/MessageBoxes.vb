''' <summary>
''' Closes every message box the code shows (from a background thread) and keeps its text, so
''' that a MsgBox never waits for a click during the tests.
''' </summary>
Module MessageBoxes
    ''' <summary>
    ''' Texts recorded since the last Watch, in the order the boxes were found; the list is also the
    ''' lock that Watch, Texts and the poller share.
    ''' </summary>
    Private ReadOnly Shown As New List(Of String)
    ''' <summary>
    ''' Boxes already recorded, so a box still open at the next poll is neither recorded nor closed
    ''' twice; only the poller thread uses it.
    ''' </summary>
    Private ReadOnly Handled As New HashSet(Of Form)
    Private Watcher As Threading.Thread

    Public Sub Watch()
        SyncLock Shown
            Shown.Clear()
            ' Only the first call starts the poller; later calls just empty the record.
            If Watcher IsNot Nothing Then Return
            Watcher = New Threading.Thread(AddressOf Poll) With {.IsBackground = True}
            Watcher.Start()
        End SyncLock
    End Sub

    Public Function Texts() As String()
        SyncLock Shown
            Return Shown.ToArray()
        End SyncLock
    End Function

    Private Sub Poll()
        Dim textField As Reflection.FieldInfo = Nothing
        Do
            Try
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                    If f.GetType().Name = "MessageBoxForm" AndAlso f.IsHandleCreated AndAlso Handled.Add(f) Then
                        If textField Is Nothing Then textField = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                        SyncLock Shown
                            Shown.Add(CStr(textField.GetValue(f)))
                        End SyncLock
                        Dim box As Form = f
                        ' Close is posted to the box's own thread with BeginInvoke rather than
                        ' called from the poller.
                        box.BeginInvoke(New MethodInvoker(Sub() box.Close()))
                    End If
                Next
            Catch
            End Try
            Threading.Thread.Sleep(30)
        Loop
    End Sub
End Module
