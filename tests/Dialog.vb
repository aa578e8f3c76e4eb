Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs a command on a UI thread, as the host does, and works its dialog: each step runs on a
''' tick of the thread's message loop once the dialog shows; a message box is read and answered,
''' a file dialog is given the next name of Files (Nothing cancels it), a further window is
''' noted and closed. A few ticks after the last step the dialog is closed, if it has not closed
''' itself.
''' </summary>
Public Class Dialog

    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Files As New Queue(Of String)
    Public Answer As DialogResult = DialogResult.Yes
    ''' <summary>The dialog's form, once shown.</summary>
    Public Form As Form
    ''' <summary>False when the dialog was still open after the last step.</summary>
    Public ClosedItself As Boolean

    Private ReadOnly steps As New Queue(Of Action(Of Form))
    Private failure As Exception
    Private busy, closing, answering As Boolean
    Private idle As Integer
    Private ReadOnly answered As New HashSet(Of Form)

    ''' <summary>The working folder that the installer's stand-in is given.</summary>
    Public Shared ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "memorial-tests") & Path.DirectorySeparatorChar

    ''' <summary>A fresh install: the keys and the working folder, nothing else.</summary>
    Public Shared Sub Install()
        Registry.CurrentUser.DeleteSubKeyTree("Software\Valnero", False)
        If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
        INSTALADOR.INSTALADOR.Main({Folder})
    End Sub

    ''' <summary>A value of a registry key under HKEY_CURRENT_USER, as the program stored it.</summary>
    Public Shared Function Stored(ByVal key As String, ByVal name As String) As Object
        Using k As RegistryKey = Registry.CurrentUser.OpenSubKey(key)
            Return k.GetValue(name)
        End Using
    End Function

    Public Shared Function Run(ByVal command As Action, ByVal ParamArray steps As Action(Of Form)()) As Dialog
        Return New Dialog().Start(command, steps)
    End Function

    Public Function Start(ByVal command As Action, ByVal ParamArray steps As Action(Of Form)()) As Dialog
        For Each one As Action(Of Form) In steps
            Me.steps.Enqueue(one)
        Next
        Dim thread As New Thread(Sub() Work(command))
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        If Not thread.Join(120000) Then Throw New TimeoutException("the dialog did not close: " & String.Join(" | ", Messages))
        If failure IsNot Nothing Then Throw New Exception("in the dialog, after " & String.Join(" | ", Messages) & ": " & failure.ToString(), failure)
        Return Me
    End Function

    Private Sub Work(ByVal command As Action)
        Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException)
        Dim onError As ThreadExceptionEventHandler = Sub(sender, e) If failure Is Nothing Then failure = e.Exception
        AddHandler Application.ThreadException, onError
        Dim timer As New Windows.Forms.Timer With {.Interval = 30}
        AddHandler timer.Tick, AddressOf Tick
        timer.Start()
        Try
            command()
            ClosedItself = Not closing
        Catch ex As Exception
            If failure Is Nothing Then failure = ex
        Finally
            ' Windows the dialog still owns (a file dialog's) go on this thread, not at unload.
            If Form IsNot Nothing Then Array.ForEach(Form.OwnedForms, Sub(owned) owned.Dispose())
            timer.Dispose()
            RemoveHandler Application.ThreadException, onError
        End Try
    End Sub

    ' Mono fires no tick while the last one runs, so a tick only posts its work, which may then
    ' open a modal window of its own while the ticks go on.
    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        Dim open As List(Of Form) = Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible AndAlso Not answered.Contains(f)).ToList()
        Dim box As Form = open.FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
        If box IsNot Nothing Then
            answered.Add(box)
            Messages.Add(PrivateField(box, "msgbox_text"))
            Dim buttons As Button() = PrivateField(box, "buttons")
            Dim chosen As Button = buttons.FirstOrDefault(Function(b) b IsNot Nothing AndAlso b.Text.Replace("&", "") = Answer.ToString())
            If chosen Is Nothing Then chosen = buttons.First(Function(b) b IsNot Nothing)
            box.BeginInvoke(New Action(AddressOf chosen.PerformClick))
            Return
        End If
        For Each dialog As FileDialog In FileDialogs(open)
            Dim window As Form = FileDialogField(dialog, "fileNameComboBox").FindForm()
            If open.Contains(window) AndAlso Not answering Then
                answering = True
                window.BeginInvoke(New Action(Sub() AnswerFile(dialog)))
                Return
            End If
        Next
        If Form Is Nothing Then Form = open.FirstOrDefault(Function(f) f.GetType().Namespace <> "System.Windows.Forms")
        Dim other As Form = open.FirstOrDefault(Function(f) f IsNot Form AndAlso f.GetType().Namespace <> "System.Windows.Forms")
        If other IsNot Nothing Then
            answered.Add(other)
            Messages.Add("[form] " & other.GetType().Name)
            other.BeginInvoke(New Action(AddressOf other.Close))
            Return
        End If
        If busy Then Return
        If Form Is Nothing OrElse Form.IsDisposed OrElse Not Form.Visible Then Return
        busy = True
        Form.BeginInvoke(New Action(AddressOf NextStep))
    End Sub

    Private Sub NextStep()
        Try
            If steps.Count > 0 Then
                steps.Dequeue()(Form)
            ElseIf Not closing Then
                idle += 1
                If idle < 5 Then Return
                closing = True
                Form.Close()
            End If
        Catch ex As Exception
            If failure Is Nothing Then failure = ex
            closing = True
            Form.Close()
        Finally
            busy = False
        End Try
    End Sub

    ''' <summary>The file dialogs that the open forms hold.</summary>
    Private Shared Function FileDialogs(ByVal open As List(Of Form)) As List(Of FileDialog)
        Dim found As New List(Of FileDialog)
        For Each owner As Form In open
            For Each member As FieldInfo In owner.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)
                If GetType(FileDialog).IsAssignableFrom(member.FieldType) AndAlso member.GetValue(owner) IsNot Nothing Then found.Add(member.GetValue(owner))
            Next
        Next
        Return found
    End Function

    ''' <summary>A control of Mono's file dialog window.</summary>
    Private Shared Function FileDialogField(ByVal dialog As FileDialog, ByVal name As String) As Control
        Return GetType(FileDialog).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog)
    End Function

    Private Sub AnswerFile(ByVal dialog As FileDialog)
        Dim name As String = If(Files.Count > 0, Files.Dequeue(), Nothing)
        Messages.Add("[file] " & If(name, "cancel"))
        Try
            If name Is Nothing Then
                CType(FileDialogField(dialog, "cancelButton"), Button).PerformClick()
            Else
                FileDialogField(dialog, "fileNameComboBox").Text = name
                CType(FileDialogField(dialog, "openSaveButton"), Button).PerformClick()
            End If
        Finally
            answering = False
        End Try
    End Sub

    ''' <summary>A field that no control shows, read as the code holds it.</summary>
    Public Shared Function PrivateField(ByVal owner As Object, ByVal name As String) As Object
        Return owner.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(owner)
    End Function

End Class
