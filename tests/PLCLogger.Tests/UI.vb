''' <summary>
''' Runs the tests' steps on one thread that owns every form, as the program's own thread does, and
''' answers the message boxes and file dialogs that the program shows, as its user would.
''' </summary>
Public Module UI
    Private ReadOnly Steps As New BlockingCollection(Of Action)
    Private Worker As Thread
    Private WithEvents Answerer As System.Windows.Forms.Timer
    Private ReadOnly FileAnswers As New Dictionary(Of FileDialog, String)
    ''' <summary>Answers for the next message boxes; once it is empty, Yes where offered, else OK.</summary>
    Public ReadOnly Answers As New Queue(Of DialogResult)
    ''' <summary>The text of each message box shown, in order.</summary>
    Public ReadOnly Messages As New List(Of String)

    Public Sub Run(ByVal body As Action)
        SyncLock Steps
            If Worker Is Nothing Then
                Worker = New Thread(AddressOf Work) With {.IsBackground = True}
                Worker.SetApartmentState(ApartmentState.STA)
                Worker.Start()
            End If
        End SyncLock
        Dim failure As Exception = Nothing
        Using done As New ManualResetEventSlim
            Steps.Add(Sub()
                          Try
                              Answers.Clear()
                              Messages.Clear()
                              body()
                          Catch ex As Exception
                              failure = ex
                          Finally
                              done.Set()
                          End Try
                      End Sub)
            done.Wait()
        End Using
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    Private Sub Work()
        Answerer = New System.Windows.Forms.Timer With {.Interval = 100, .Enabled = True}
        For Each [step] As Action In Steps.GetConsumingEnumerable()
            [step]()
        Next
    End Sub

    ''' <summary>Pumps this thread's messages until the condition holds or the time is up.</summary>
    Public Function Pump(ByVal seconds As Double, Optional ByVal until As Func(Of Boolean) = Nothing) As Boolean
        Dim deadline As Date = Date.Now.AddSeconds(seconds)
        Do
            Application.DoEvents()
            If until IsNot Nothing AndAlso until() Then Return True
            Thread.Sleep(20)
        Loop While Date.Now < deadline
        Return until Is Nothing
    End Function

    ''' <summary>The next time the dialog is shown, the file's name is typed into it and confirmed.</summary>
    Public Sub AnswerFileDialog(ByVal dialog As FileDialog, ByVal path As String)
        FileAnswers(dialog) = path
    End Sub

    Public Function Field(ByVal owner As Object, ByVal name As String) As Object
        Dim type As Type = owner.GetType()
        Do Until type.GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic) IsNot Nothing
            type = type.BaseType
        Loop
        Return type.GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(owner)
    End Function

    Private Sub Answerer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Answerer.Tick
        For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm" And f.Visible).ToList()
            Messages.Add(CStr(Field(box, "msgbox_text")))
            If Answers.Count > 0 Then
                box.DialogResult = Answers.Dequeue()
            Else
                box.DialogResult = If(CType(Field(box, "msgbox_buttons"), MessageBoxButtons) = MessageBoxButtons.YesNo, DialogResult.Yes, DialogResult.OK)
            End If
        Next
        For Each answer As KeyValuePair(Of FileDialog, String) In FileAnswers.ToList()
            If CType(Field(answer.Key, "form"), Form).Visible Then
                FileAnswers.Remove(answer.Key)
                Dim dialog As Form = CType(Field(answer.Key, "form"), Form)
                CType(Field(answer.Key, "fileNameComboBox"), ComboBox).Text = Path.GetFileName(answer.Value)
                ' A dialog that opens in another folder than the file's is cancelled. The click comes
                ' after this tick, so that a message box it shows is answered too.
                Dim button As String = If(answer.Key.InitialDirectory.Replace("\"c, "/"c) = Path.GetDirectoryName(answer.Value), "openSaveButton", "cancelButton")
                dialog.BeginInvoke(New Action(AddressOf CType(Field(answer.Key, button), Button).PerformClick))
            End If
        Next
    End Sub
End Module
