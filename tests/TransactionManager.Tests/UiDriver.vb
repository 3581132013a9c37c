Imports System.Threading

''' <summary>
''' Runs the program on one thread of its own, as Main does, and lets a test act on it from outside:
''' call into it, wait for a window, answer a message box.
''' </summary>
Public Module UiDriver

    Private mUiThread As Thread
    Private mInvoker As Control
    Public Const WaitSeconds As Integer = 30

    ''' <summary>
    ''' Starts the program's Main with the given arguments on the UI thread, once.
    ''' </summary>
    Public Sub StartProgram(ParamArray args() As String)
        Dim ready As New ManualResetEvent(False)
        If mUiThread IsNot Nothing Then Exit Sub
        mUiThread = New Thread(Sub()
                                   mInvoker = New Control()
                                   mInvoker.CreateControl()
                                   ready.Set()
                                   TransactionManager.modStartUp.Main(args)
                               End Sub)
        mUiThread.IsBackground = True
        mUiThread.SetApartmentState(ApartmentState.STA)
        mUiThread.Start()
        ready.WaitOne()
    End Sub

    Public Function Invoke(Of T)(ByVal work As Func(Of T)) As T
        Return CType(mInvoker.Invoke(work), T)
    End Function

    Public Sub Invoke(ByVal work As Action)
        mInvoker.Invoke(work)
    End Sub

    ''' <summary>
    ''' Queues work on the UI thread without waiting, for a click that opens a modal window.
    ''' </summary>
    Public Sub Post(ByVal work As Action)
        mInvoker.BeginInvoke(work)
    End Sub

    ''' <summary>
    ''' Waits for the condition, checked on the UI thread; an exception dialog that opens meanwhile
    ''' fails the test with its message.
    ''' </summary>
    Public Function WaitFor(Of T As Class)(ByVal find As Func(Of T), Optional ByVal what As String = "window") As T
        Dim found As T = Nothing
        Dim dtEnd As DateTime = DateTime.Now.AddSeconds(WaitSeconds)
        Do
            found = Invoke(find)
            If found IsNot Nothing Then Return found
            Dim strError As String = Invoke(Function() If(QualeZo.gfrmException IsNot Nothing AndAlso QualeZo.gfrmException.Visible, QualeZo.gfrmException.lblError.Text, Nothing))
            If strError IsNot Nothing Then
                Invoke(Sub() QualeZo.gfrmException.Close())
                Throw New Xunit.Sdk.XunitException("Exception dialog instead of " & what & ": " & strError)
            End If
            Thread.Sleep(100)
        Loop While DateTime.Now < dtEnd
        Throw New TimeoutException("No " & what & " within " & WaitSeconds & " seconds")
    End Function

    Public Function WaitForForm(Of T As Form)() As T
        Return WaitFor(Function() Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible), GetType(T).Name)
    End Function

    ''' <summary>
    ''' Waits for a message box (the framework's or the program's own) and answers it; returns its text.
    ''' </summary>
    Public Function AnswerMessage(Optional ByVal answer As DialogResult = DialogResult.OK) As String
        Dim box As Form = WaitFor(Function() Application.OpenForms.OfType(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso IsMessageBox(f)), "message box")
        Return Invoke(Function()
                          Dim strText As String = MessageText(box)
                          box.DialogResult = answer
                          Return strText
                      End Function)
    End Function

    Private Function IsMessageBox(ByVal f As Form) As Boolean
        Return f.GetType.Name = "MessageBoxForm" OrElse TypeOf f Is QualeZo.frmBELTERIXMsgBox
    End Function

    Private Function MessageText(ByVal box As Form) As String
        Dim field = box.GetType.GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        If field IsNot Nothing Then Return CStr(field.GetValue(box))
        Return String.Join(" ", box.Controls.OfType(Of Label)().Select(Function(l) l.Text))
    End Function

End Module
