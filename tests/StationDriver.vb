' Drives the example host as an operator would: loads a test's own station data, starts the host
' window, types into the task sub-form on show and answers the modal boxes that come up.
Imports System.Reflection
Imports BaseForm
Imports FlexFlow

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class StationDriver
    Implements IDisposable

    Public ReadOnly Host As Host
    ''' <summary>What the next modal boxes are to be answered with: a button text, or user/password for a login.</summary>
    Public ReadOnly Answers As New Queue(Of String)
    Private ReadOnly tmrDialogs As New Timer With {.Interval = 50}

    Public Sub New(ByVal xml As String, Optional ByVal station As String = Nothing)
        StationData.LoadXml(xml, station)
        ErrorMessage_Form.frmErrorMessage.LastCode = 0
        AddHandler tmrDialogs.Tick, AddressOf AnswerDialogs
        tmrDialogs.Start()
        Host = New Host
        Host.Show()
        Pump()
    End Sub

    Public ReadOnly Property Form As frmSubformBase
        Get
            Return Host.CurrentForm
        End Get
    End Property

    Public ReadOnly Property LastError As Integer
        Get
            Return ErrorMessage_Form.frmErrorMessage.LastCode
        End Get
    End Property

    ''' <summary>Lets the host run what is queued.</summary>
    Public Sub Pump(Optional ByVal milliseconds As Integer = 200)
        Dim until = Date.Now.AddMilliseconds(milliseconds)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop While Date.Now < until
    End Sub

    Public Function Control(Of T As Control)(ByVal name As String) As T
        Return CType(Form.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Types the text into the control and presses Enter in it.</summary>
    Public Sub Enter(ByVal name As String, ByVal text As String)
        Dim ctl = Control(Of Control)(name)
        ctl.Text = text
        Key(ctl, ControlChars.Cr)
        Pump()
    End Sub

    Public Sub Key(ByVal ctl As Control, ByVal c As Char)
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, {New KeyPressEventArgs(c)})
    End Sub

    ''' <summary>Releases the key in the control, as after typing it (autocomplete runs on KeyUp).</summary>
    Public Sub KeyUp(ByVal ctl As Control, ByVal key As Keys)
        GetType(Control).GetMethod("OnKeyUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, {New KeyEventArgs(key)})
    End Sub

    Public Sub Click(ByVal name As String)
        Control(Of Button)(name).PerformClick()
        Pump()
    End Sub

    Public Sub Choose(ByVal name As String, ByVal item As String)
        Dim cbo = Control(Of ComboBox)(name)
        cbo.SelectedIndex = cbo.FindStringExact(item)
        Pump()
    End Sub

    Private Sub AnswerDialogs(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not f.Modal Then Continue For
            If Dialog IsNot Nothing AndAlso Dialog(f) Then Continue For
            Dim answer = If(Answers.Count > 0, Answers.Dequeue(), "OK")
            Dim user = f.Controls.Find("txtUser", True)
            If user.Length > 0 Then
                Dim parts = answer.Split("/"c)
                user(0).Text = parts(0)
                f.Controls.Find("txtPassword", True)(0).Text = If(parts.Length > 1, parts(1), "")
                answer = If(answer = "Cancel", "Cancel", "OK")
            End If
            Dim button = f.Controls.Cast(Of Control)().OfType(Of Button)().FirstOrDefault(Function(b) b.Text = answer)
            If button IsNot Nothing Then button.PerformClick() Else f.Close()
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        tmrDialogs.Dispose()
        Host.Dispose()
    End Sub

    ''' <summary>Set by a test that works a modal dialog itself: True for a form leaves it unanswered.</summary>
    Public Dialog As Func(Of Form, Boolean)
End Class
