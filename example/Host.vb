' The start: a short host that does the shop-floor host's part and no more. It loads the station
' data, opens the main window and runs the station's default task group, one task sub-form at a
' time: a new form for each task, embedded in the window, its Task set and ShowSubForm called.
Imports BaseForm
Imports FlexFlow

Public Class Host
    Inherits Form

    Private ReadOnly lblStation As New Label With {.Name = "lblStation", .Dock = DockStyle.Top, .Height = 22}
    Private ReadOnly lblPart As New Label With {.Name = "lblPart", .Dock = DockStyle.Top, .Height = 22}
    Private ReadOnly lblOrder As New Label With {.Name = "lblOrder", .Dock = DockStyle.Top, .Height = 22}
    Private ReadOnly pnlTask As New Panel With {.Name = "pnlTask", .Dock = DockStyle.Fill}
    Private ReadOnly pnlInfo As New Panel With {.Name = "pnlInfo", .Dock = DockStyle.Right, .Width = 240, .Visible = False}
    Private ReadOnly tmrPace As New Timer With {.Interval = 300}
    Private m_Group As TaskGroup
    Private m_Form As frmSubformBase
    Private m_Pending As Action
    Private m_Waited As Boolean

    ''' <summary>Host.exe [station data file] [station name]</summary>
    Public Shared Sub Main(ByVal args As String())
        StationData.Load(If(args.Length > 0, args(0), IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "station.xml")),
                         If(args.Length > 1, args(1), Nothing))
        Application.Run(New Host)
    End Sub

    Public Sub New()
        Text = "Station " & StationMgr.CurrentStation.Name
        ClientSize = New Size(1180, 640)
        Controls.AddRange(New Control() {pnlTask, pnlInfo, lblOrder, lblPart, lblStation})
        ' The station's permission to reset the unit detail, handed to the forms as the host does.
        If ConfigurationMgr.GetStationConfigSetting("ALLOWRESETBUD") <> "" Then UtilityMgr.AddPersistentCustomData("ALLOWRESETBUD", ConfigurationMgr.GetStationConfigSetting("ALLOWRESETBUD"))
        AddHandler tmrPace.Tick, Sub()
                                     tmrPace.Stop()
                                     StartCycle()
                                 End Sub
    End Sub

    ''' <summary>The task sub-form on show.</summary>
    Public ReadOnly Property CurrentForm As frmSubformBase
        Get
            Return m_Form
        End Get
    End Property

    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        MyBase.OnShown(e)
        StartCycle()
    End Sub

    ''' <summary>Shows the station, the current part and the current production order.</summary>
    Public Overrides Sub Refresh()
        lblStation.Text = "Station: " & StationMgr.CurrentStation.Name & "    Line: " & StationMgr.CurrentStation.Line.Description
        lblPart.Text = "Part: " & If(m_Form Is Nothing OrElse m_Form.Part Is Nothing, "", m_Form.Part.ToString())
        lblOrder.Text = "Production order: " & If(m_Form Is Nothing OrElse m_Form.ProductionOrder Is Nothing, "", m_Form.ProductionOrder.ToString())
        MyBase.Refresh()
    End Sub

    Private Sub StartCycle()
        BaseForm.frmSubformBase.NewCycle()
        m_Group = ConfigurationMgr.GetTaskGroup(Nothing, 0)
        m_Waited = False
        NextTask()
    End Sub

    Private Sub NextTask()
        m_Group.GetNextTask()
        Dim task As Task = m_Group.GetCurrentTask()
        If task IsNot Nothing Then
            ShowTask(task)
        ElseIf m_Waited Then
            StartCycle()
        Else
            ' No task of this cycle waited for the operator: the next cycle starts after a pause.
            tmrPace.Start()
        End If
    End Sub

    Private Sub ShowTask(ByVal task As Task)
        If m_Form IsNot Nothing Then m_Form.Dispose()
        m_Form = CType(Activator.CreateInstance(Reflection.Assembly.Load("App").GetType(task.QualifiedFormName, True)), frmSubformBase)
        m_Form.TopLevel = False
        m_Form.FormBorderStyle = FormBorderStyle.None
        m_Form.Dock = DockStyle.Fill
        pnlTask.Controls.Add(m_Form)
        AddHandler m_Form.SubFormClosed, AddressOf SubFormClosed
        AddHandler m_Form.TaskGroupReloaded, AddressOf TaskGroupReloaded
        AddHandler m_Form.InforPanelDisplayed, AddressOf InforPanelDisplayed
        m_Form.Task = task
        Refresh()
        m_Form.ShowSubForm()
        If m_Form.Visible Then m_Waited = True
    End Sub

    ''' <summary>The next step runs once the sub-form's own code has returned; a reload of the task
    ''' group wins over a close asked for in the same handler.</summary>
    Private Sub Post(ByVal action As Action, ByVal replace As Boolean)
        If m_Pending Is Nothing Then
            BeginInvoke(New Action(Sub()
                                       Dim pending = m_Pending
                                       m_Pending = Nothing
                                       pending()
                                   End Sub))
        ElseIf Not replace Then
            Exit Sub
        End If
        m_Pending = action
    End Sub

    Private Sub SubFormClosed(ByVal sender As Object, ByVal e As EventArgs)
        If sender Is m_Form Then Post(AddressOf NextTask, False)
    End Sub

    Private Sub TaskGroupReloaded(ByVal sender As Object, ByVal e As EventArgs)
        If sender Is m_Form Then Post(AddressOf Reload, True)
    End Sub

    ''' <summary>Starts again at the first task; a part or order asked for again is dropped first.</summary>
    Private Sub Reload()
        If CStr(UtilityMgr.GetCustomData("SHOWSELECTPN")) = "TRUE" Then m_Form.Part = Nothing
        If CStr(UtilityMgr.GetCustomData("SHOWSELECTPO")) = "TRUE" Then m_Form.ProductionOrder = Nothing
        UtilityMgr.RemoveCustomData("SHOWSELECTPN")
        UtilityMgr.RemoveCustomData("SHOWSELECTPO")
        StartCycle()
    End Sub

    Private Sub InforPanelDisplayed(ByVal sender As Object, ByVal panel As Panel)
        pnlInfo.Controls.Add(panel)
        pnlInfo.Visible = True
    End Sub
End Class
