Imports System.IO
Imports System.Reflection
Imports System.Threading

''' <summary>
''' The "UI" collection: its tests share the program's windows and settings and run one after
''' another. The DX cluster panel starts hidden for them, so no cluster node is dialled; the DX
''' tests show it against the cluster stand-in.
''' </summary>
<CollectionDefinition("UI")>
Public Class UiCollection
    Implements ICollectionFixture(Of UiCollection.ClusterPanelHidden)

    Public Class ClusterPanelHidden
        Public Sub New()
            ZENLARA.My.MySettings.Default.myDXClusterVisible = False
        End Sub
    End Class
End Class

''' <summary>
''' Drives the program's windows the way a user would: keys, message pumping, message boxes that
''' are answered and recorded, and the speech stand-in's output captured from standard output.
''' </summary>
Friend Module Ui
    Public ReadOnly Messages As New List(Of String)
    Public MessageBoxAnswer As DialogResult = DialogResult.OK
    ''' <summary>Called once for each other modal dialog that opens (input boxes, selectors).</summary>
    Public OnDialog As Action(Of Form)
    Private ReadOnly answeredDialogs As New HashSet(Of Form)
    Private ReadOnly speech As New StringWriter()
    Private answerer As Windows.Forms.Timer

    ''' <summary>The main window as the program starts it (My.Forms.Form1), shown.</summary>
    Public Function StartMainWindow() As Form1
        Dim main = ZENLARA.My.MyProject.Forms.Form1
        main.Show()
        Pump()
        Return main
    End Function

    ''' <summary>Closes every open window, so the next test starts afresh.</summary>
    Public Sub CloseAll()
        OnDialog = Nothing
        For Each f In Application.OpenForms.Cast(Of Form)().Reverse().ToList()
            f.Close()
        Next
        Pump()
    End Sub

    '''<summary>
    ''' A key pressed in target's focused control, in the order of Mono's message loop: command
    ''' keys, then dialog keys unless the control takes the key, then KeyDown (KeyPreview).
    '''</summary>
    Public Sub Press(target As Control, key As Keys)
        Dim focused = target
        While TypeOf focused Is ContainerControl AndAlso DirectCast(focused, ContainerControl).ActiveControl IsNot Nothing
            focused = DirectCast(focused, ContainerControl).ActiveControl
        End While
        Dim run = Function(name As String, args As Object()) CBool(GetType(Control).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(focused, args))
        Dim msg = Message.Create(focused.Handle, &H100, New IntPtr(key And Keys.KeyCode), IntPtr.Zero)
        If Not run("ProcessCmdKey", {msg, key}) AndAlso (run("IsInputKey", {key}) OrElse Not run("ProcessDialogKey", {key})) Then
            GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, {New KeyEventArgs(key)})
        End If
        Pump()
    End Sub

    '''<summary>Clicks a button, also one on a tab page that is not shown.</summary>
    Public Sub Click(target As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, {EventArgs.Empty})
        Pump()
    End Sub

    Public Sub Pump(Optional milliseconds As Integer = 100)
        EnsureAnswerer()
        Dim until = DateTime.Now.AddMilliseconds(milliseconds)
        Do
            Application.DoEvents()
            Thread.Sleep(10)
        Loop While DateTime.Now < until
    End Sub

    ''' <summary>Pumps until the condition holds or the time is up; returns the condition.</summary>
    Public Function WaitFor(condition As Func(Of Boolean), Optional milliseconds As Integer = 5000) As Boolean
        Dim until = DateTime.Now.AddMilliseconds(milliseconds)
        Do Until condition() OrElse DateTime.Now > until
            Pump(20)
        Loop
        Return condition()
    End Function

    ''' <summary>What the speech stand-in said since the last call.</summary>
    Public Function Spoken() As String
        Console.Out.Flush()
        Dim text = speech.ToString()
        speech.GetStringBuilder().Clear()
        Return text
    End Function

    Public Function OpenForm(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().FirstOrDefault()
    End Function

    Private Sub EnsureAnswerer()
        If answerer IsNot Nothing Then Return
        Console.SetOut(speech)
        answerer = New Windows.Forms.Timer With {.Interval = 50}
        AddHandler answerer.Tick, AddressOf AnswerMessageBoxes
        answerer.Start()
    End Sub

    Private Sub AnswerMessageBoxes(sender As Object, e As EventArgs)
        For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
            Dim textField = box.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
            Messages.Add(CStr(textField.GetValue(box)))
            box.DialogResult = MessageBoxAnswer
        Next
        For Each dialog In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal AndAlso f.GetType().Name <> "MessageBoxForm").ToList()
            If OnDialog IsNot Nothing AndAlso answeredDialogs.Add(dialog) Then OnDialog(dialog)
        Next
    End Sub
End Module
