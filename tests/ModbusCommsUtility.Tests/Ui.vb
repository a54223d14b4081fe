Imports System.Reflection
Imports System.Threading
Imports Modbus_Comms_Utility

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs test bodies on one thread that owns the program's forms, as the program's own UI thread
''' would, and drives the default Form1 instance through its controls.
''' </summary>
Friend Module Ui

    Private ReadOnly m_work As New Concurrent.BlockingCollection(Of Action)
    Private m_thread As Thread

    Sub Run(body As Action)
        SyncLock m_work
            If m_thread Is Nothing Then
                m_thread = New Thread(Sub()
                                          For Each work As Action In m_work.GetConsumingEnumerable()
                                              work()
                                          Next
                                      End Sub)
                m_thread.SetApartmentState(ApartmentState.STA)
                m_thread.IsBackground = True
                m_thread.Start()
            End If
        End SyncLock
        Dim failure As Exception = Nothing
        Using finished As New ManualResetEventSlim()
            m_work.Add(Sub()
                           Try
                               body()
                           Catch ex As Exception
                               failure = ex
                           Finally
                               finished.Set()
                           End Try
                       End Sub)
            finished.Wait()
        End Using
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ''' <summary>The program's main form, shown and loaded as at start.</summary>
    Function Shown() As Form1
        Dim form As Form1 = Modbus_Comms_Utility.My.MyProject.Forms.Form1
        If Not form.Visible Then
            form.Show()
            WaitFor(Function() form.guiTimer.Enabled)
        End If
        Return form
    End Function

    ''' <summary>Pumps the message loop until done() or the time-out; returns done().</summary>
    Function WaitFor(done As Func(Of Boolean), Optional timeoutMs As Integer = 5000) As Boolean
        Dim watch As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
        While Not done() AndAlso watch.ElapsedMilliseconds < timeoutMs
            Application.DoEvents()
            Thread.Sleep(10)
        End While
        Return done()
    End Function

    ''' <summary>Presses a key in a control as the keyboard would; True when the control took it.</summary>
    Function Press(target As Control, key As Keys) As Boolean
        Dim args As New KeyEventArgs(key)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, {args})
        Return Not args.SuppressKeyPress
    End Function

    ''' <summary>Clicks a text box at its caret, as the mouse would.</summary>
    Sub Click(target As TextBox)
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, {EventArgs.Empty})
    End Sub

    ''' <summary>Types text and Enter into an entry box, the way its key handler lets it through.</summary>
    Sub Enter(box As TextBox, text As String)
        box.Focus()
        box.Text = text
        Press(box, Keys.Enter)
    End Sub

    ''' <summary>Runs the action and answers the program's message box; returns its text.</summary>
    Function MessageOf(action As Action) As String
        Dim text As String = Nothing
        Dim answer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler answer.Tick, Sub()
                                    Dim box As frmMsgBox = Modbus_Comms_Utility.My.MyProject.Forms.frmMsgBox
                                    If box.Visible Then
                                        text = box.caption.Text
                                        box.OK_Button.PerformClick()
                                    End If
                                End Sub
        answer.Start()
        action()
        answer.Stop()
        Return text
    End Function

    ''' <summary>Double-clicks the given column of a register row, as a user opens its editor.</summary>
    Sub DoubleClickCell(list As ListView, row As Integer, column As Integer)
        list.EnsureVisible(row)
        list.Items(row).Selected = True
        Dim cell As Rectangle = list.Items(row).SubItems(column).Bounds
        Dim args As New MouseEventArgs(MouseButtons.Left, 2, cell.Left + cell.Width \ 2, cell.Top + cell.Height \ 2, 0)
        GetType(Control).GetMethod("OnMouseDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(list, {args})
    End Sub

    Function RowText(list As ListView, row As Integer) As String
        Return list.Items(row).SubItems(1).Text & "|" & list.Items(row).SubItems(2).Text
    End Function

End Module
