<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program, or a piece of it, on a window thread of its own and answers its message
''' boxes, file dialogs and dialog windows from the test side, in the order they come.
''' </summary>
Friend Class Program
    ''' <summary>The texts of the message boxes that were answered.</summary>
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly answers As New Queue(Of Object)
    Private ReadOnly seen As New List(Of Form)
    Private ReadOnly shownAt As New Dictionary(Of Form, DateTime)
    Private test As Action(Of main)
    Private failure As Exception

    ''' <param name="answersInOrder">"OK" or "Cancel" for a message box; a path for a file
    ''' dialog, "" to cancel it; an Action(Of Form) for a window that the program opens.</param>
    Public Sub New(ParamArray answersInOrder() As Object)
        For Each a In answersInOrder
            answers.Enqueue(a)
        Next
    End Sub

    ''' <summary>
    ''' Starts the program as its start does, with the given stored exiftool path, runs test on
    ''' the main window once it is shown, then closes the window so that the program ends.
    ''' </summary>
    Public Sub Start(exiftool As String, Optional test As Action(Of main) = Nothing)
        Me.test = test
        OnWindowThread(Sub()
                           ' Each start is a new process for the program: its settings hook on to
                           ' this thread's My.Application again.
                           GetType(WindowsApplication1.My.MySettings).GetField("addedHandler", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, False)
                           WindowsApplication1.My.MySettings.Default.exiftool = exiftool
                           WindowsApplication1.My.MyApplication.Main(New String() {})
                       End Sub)
    End Sub

    ''' <summary>Runs action on a window thread, with its dialogs answered.</summary>
    Public Sub OnWindowThread(action As Action)
        Dim t As New Thread(Sub()
                                ' Mono hands the posts of background workers to the window thread
                                ' that made the first one; here each run is a new process.
                                Dim invoker As New Control()
                                invoker.CreateControl()
                                GetType(WindowsFormsSynchronizationContext).GetField("invoke_control", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, invoker)
                                Try
                                    WhileAnswering(action)
                                Catch ex As Exception
                                    If failure Is Nothing Then failure = ex
                                End Try
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        If Not t.Join(120000) Then Throw New TimeoutException("the program did not end")
        If failure IsNot Nothing Then Throw New Exception("failed in the program", failure)
        Assert.Empty(answers)
    End Sub

    Private Sub Answer(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If seen.Contains(f) OrElse Not f.Visible Then Continue For
            Dim kind As String = f.GetType().Name
            Dim window As Boolean = kind <> "MessageBoxForm" AndAlso kind <> "DialogForm"
            If window AndAlso Not TypeOf f Is main AndAlso Not (answers.Count > 0 AndAlso TypeOf answers.Peek() Is Action(Of Form)) Then Continue For
            ' Mono's file dialog makes thumbnails of the folder's pictures on a thread that holds a
            ' lock while it waits for the window thread, and closing the dialog takes that lock; so
            ' the window thread serves that thread for a while before the dialog is answered.
            If kind = "DialogForm" Then
                If Not shownAt.ContainsKey(f) Then shownAt(f) = DateTime.Now
                If DateTime.Now - shownAt(f) < TimeSpan.FromMilliseconds(500) Then Continue For
                shownAt.Remove(f)
            End If
            ' A dialog closes when it is answered; a window is answered again when it is shown again.
            If window Then
                seen.Add(f)
                AddHandler f.VisibleChanged, Sub() If Not f.Visible Then seen.Remove(f)
            End If
            Try
                If TypeOf f Is main Then
                    If test IsNot Nothing Then WhileAnswering(Sub() test(DirectCast(f, main)))
                    If Not f.IsDisposed Then f.Close()
                ElseIf window Then
                    Dim script As Action(Of Form) = DirectCast(answers.Dequeue(), Action(Of Form))
                    WhileAnswering(Sub() script(f))
                ElseIf kind = "MessageBoxForm" Then
                    Messages.Add(CStr(Field(f, "msgbox_text")))
                    Dim text As String = CStr(answers.Dequeue())
                    DirectCast(Field(f, "buttons"), Button()).First(Function(b) b IsNot Nothing AndAlso b.Text = text).PerformClick()
                Else
                    Dim dialog As Object = Field(f, "owner")
                    Dim name As String = CStr(answers.Dequeue())
                    If name = "" Then
                        DirectCast(Field(dialog, "cancelButton"), Button).PerformClick()
                    Else
                        DirectCast(Field(dialog, "fileNameComboBox"), ComboBox).Text = name
                        DirectCast(Field(dialog, "openSaveButton"), Button).PerformClick()
                    End If
                End If
            Catch ex As Exception
                If failure Is Nothing Then failure = ex
                If Not f.IsDisposed Then f.Close()
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Runs action with a timer of its own for the dialogs that it opens: a timer does not tick
    ''' again while its own tick runs.
    ''' </summary>
    Private Sub WhileAnswering(action As Action)
        Using timer As New System.Windows.Forms.Timer With {.Interval = 50}
            AddHandler timer.Tick, AddressOf Answer
            timer.Start()
            action()
        End Using
    End Sub

    Private Shared Function Field(o As Object, name As String) As Object
        Dim t As Type = o.GetType()
        Do Until t.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance) IsNot Nothing
            t = t.BaseType
        Loop
        Return t.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(o)
    End Function

    ''' <summary>The settings as the next start of the program reads them.</summary>
    Public Shared Function StoredSettings() As WindowsApplication1.My.MySettings
        Return New WindowsApplication1.My.MySettings()
    End Function
End Class
