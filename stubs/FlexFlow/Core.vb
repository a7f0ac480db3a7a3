' Stand-in for the host framework's libraries: the exception, custom data, configuration, tasks and
' their settings, the station, employees and the supervisor login.
Imports System.Globalization

Namespace FFSystem
    Public Class FFException
        Inherits Exception

        Private ReadOnly m_ErrorCode As Integer

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal errorCode As Integer, ByVal message As String)
            MyBase.New(message)
            m_ErrorCode = errorCode
        End Sub

        Public ReadOnly Property ErrorCode() As Integer
            Get
                Return m_ErrorCode
            End Get
        End Property
    End Class
End Namespace

Namespace FlexFlow
    ''' <summary>A 1-based list, as the host's collections are.</summary>
    Public Class FFCollection(Of T As Class)
        Implements IEnumerable(Of T)

        Protected ReadOnly m_Items As New List(Of T)

        Public Sub Add(ByVal item As T)
            m_Items.Add(item)
        End Sub

        Friend Sub AddRange(ByVal items As IEnumerable(Of T))
            m_Items.AddRange(items)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return m_Items.Count
            End Get
        End Property

        ''' <summary>The item at a 1-based index, or Nothing out of range.</summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As T
            Get
                If index < 1 OrElse index > m_Items.Count Then Return Nothing
                Return m_Items(index - 1)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
            Return m_Items.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_Items.GetEnumerator()
        End Function
    End Class

    ''' <summary>A status: its ID and its description, which is also its text.</summary>
    Public Class StatusInfo
        Public Sub New(ByVal id As Integer, ByVal description As String)
            Me.ID = id
            Me.Description = description
        End Sub

        Public Property ID As Integer
        Public Property Description As String

        Public Overrides Function ToString() As String
            Return Description
        End Function
    End Class

    ''' <summary>Custom data shared by the tasks of the station; keys are exact text.</summary>
    Public NotInheritable Class UtilityMgr
        Private Shared ReadOnly s_Data As New Dictionary(Of String, Object)
        Private Shared ReadOnly s_Persistent As New HashSet(Of String)

        Public Shared Sub AddCustomData(ByVal key As String, ByVal value As Object)
            s_Data(key) = value
        End Sub

        Public Shared Function GetCustomData(ByVal key As String) As Object
            Dim value As Object = Nothing
            s_Data.TryGetValue(key, value)
            Return value
        End Function

        Public Shared Sub RemoveCustomData(ByVal key As String)
            s_Data.Remove(key)
            s_Persistent.Remove(key)
        End Sub

        ''' <summary>Removes every entry but the persistent ones.</summary>
        Public Shared Sub RemoveAllCustomData()
            For Each key In s_Data.Keys.Where(Function(k) Not s_Persistent.Contains(k)).ToList()
                s_Data.Remove(key)
            Next
        End Sub

        Public Shared Sub AddPersistentCustomData(ByVal key As String, ByVal value As Object)
            s_Data(key) = value
            s_Persistent.Add(key)
        End Sub

        Public Shared Sub RemovePersistentCustomData(ByVal key As String)
            RemoveCustomData(key)
        End Sub

        Public Shared Function GetStationXML(ByVal station As Station) As String
            Return New XElement("Station", New XAttribute("Name", station.Name), New XAttribute("LineID", station.Line.ID)).ToString()
        End Function

        Public Shared Function FormatToFFTime(ByVal value As Date) As String
            Return value.ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture)
        End Function

        Friend Shared Sub Clear()
            s_Data.Clear()
            s_Persistent.Clear()
        End Sub
    End Class

    Public NotInheritable Class ConfigurationMgr
        Public Shared Function GetLabelTextFromCode(ByVal code As Long) As String
            Dim text As String = Nothing
            Return If(StationData.Labels.TryGetValue(code, text), text, CStr(code))
        End Function

        Public Shared Function GetEnglishLabelTextFromCode(ByVal code As Long) As String
            Return GetLabelTextFromCode(code)
        End Function

        Public Shared Function GetMessageFromCode(ByVal code As Long) As String
            Dim text As String = Nothing
            Return If(StationData.Messages.TryGetValue(code, text), text, "Error " & code)
        End Function

        Public Shared Function GetStationConfigSetting(ByVal name As String) As String
            Dim value As String = Nothing
            Return If(StationData.CurrentStation.Config.TryGetValue(name, value), value, "")
        End Function

        ''' <summary>A fresh copy of the station's default task group, its cursor before the first task.</summary>
        Public Shared Function GetTaskGroup(ByVal unit As Unit, ByVal index As Integer) As TaskGroup
            Return New TaskGroup(StationData.CurrentStation.TaskGroupXml)
        End Function
    End Class

    Public Class TaskGroup
        Private ReadOnly m_Tasks As New FFCollection(Of Task)
        Private m_Current As Integer

        Friend Sub New(ByVal stationXml As XElement)
            For Each e In stationXml.Elements("task")
                m_Tasks.Add(New Task(Me, m_Tasks.Count + 1, e))
            Next
        End Sub

        Public ReadOnly Property Tasks() As FFCollection(Of Task)
            Get
                Return m_Tasks
            End Get
        End Property

        Public ReadOnly Property TaskCount() As Integer
            Get
                Return m_Tasks.Count
            End Get
        End Property

        ''' <summary>Nothing before the first GetNextTask and after the last task.</summary>
        Public Function GetCurrentTask() As Task
            Return m_Tasks(m_Current)
        End Function

        Public Sub GetNextTask()
            If m_Current <= m_Tasks.Count Then m_Current += 1
        End Sub
    End Class

    ''' <summary>A task of a task group: its form and its settings. A setting given for a part
    ''' takes the place of the general one once RefreshSettings has been called with that part.</summary>
    Public Class Task
        Private ReadOnly m_Xml As XElement
        Private m_PartNumber As String = ""

        Friend Sub New(ByVal group As TaskGroup, ByVal order As Integer, ByVal xml As XElement)
            TaskGroup = group
            Me.Order = order
            m_Xml = xml
            QualifiedFormName = StationData.Text(xml, "form")
        End Sub

        Public ReadOnly Property TaskGroup As TaskGroup
        Public ReadOnly Property Order As Integer
        Public ReadOnly Property QualifiedFormName As String

        Public Sub RefreshSettings(Optional ByVal part As Part = Nothing)
            m_PartNumber = If(part Is Nothing, "", part.PartNumber)
        End Sub

        Public Function GetSetting(ByVal name As String) As String
            Dim e = Find("setting", name)
            Return If(e Is Nothing, "", StationData.Text(e, "value"))
        End Function

        ''' <summary>The values in data order; empty when the collection is not set.</summary>
        Public Function GetSettingCollection(ByVal name As String) As SettingsCollection
            Dim result As New SettingsCollection
            Dim e = Find("collection", name)
            If e IsNot Nothing Then
                For Each v In e.Elements("value")
                    result.Add(New SettingsCollection.Setting With {.Value = v.Value})
                Next
            End If
            Return result
        End Function

        Private Function Find(ByVal kind As String, ByVal name As String) As XElement
            Dim candidates = m_Xml.Elements(kind).Where(Function(e) StationData.Text(e, "name") = name).ToList()
            Return If(candidates.Find(Function(e) m_PartNumber <> "" AndAlso StationData.Text(e, "part") = m_PartNumber),
                      candidates.Find(Function(e) StationData.Text(e, "part") = ""))
        End Function
    End Class

    Public Class SettingsCollection
        Inherits FFCollection(Of Setting)

        Public Class Setting
            Public Property Value As String
        End Class

        ''' <summary>The setting at the position written as text ("1" is the first).</summary>
        Default Public Overloads ReadOnly Property Item(ByVal key As String) As Setting
            Get
                Return MyBase.Item(Integer.Parse(key, CultureInfo.InvariantCulture))
            End Get
        End Property
    End Class

    Public Class Line
        Public Property ID As Integer
        Public Property Description As String
    End Class

    Public Class Station
        Public Property Name As String
        Public Property Line As Line
        Friend CurrentEmployee As Employee
        Friend Config As New Dictionary(Of String, String)
        Friend TaskGroupXml As XElement
    End Class

    Public NotInheritable Class StationMgr
        Public Shared ReadOnly Property CurrentStation() As Station
            Get
                Return StationData.CurrentStation
            End Get
        End Property
    End Class

    Public Class Employee
        Public Property ID As Integer
        Public Property Name As String
        Friend Password As String
        Friend Rights As New List(Of String)

        Public Function HasAccess(ByVal appType As String, ByVal section As String, ByVal operation As String) As Boolean
            Return Rights.Contains(appType & "/" & section & "/" & operation)
        End Function
    End Class

    Public NotInheritable Class EmployeeMgr
        Public Shared ReadOnly Property CurrentEmployee() As Employee
            Get
                Return StationData.CurrentStation.CurrentEmployee
            End Get
        End Property
    End Class

    ''' <summary>A modal supervisor login, checked against the employees of the data. It does not
    ''' change the station's current employee.</summary>
    Public Class FFLogin
        ''' <summary>The host's callers name success and failure in several ways; each success name
        ''' has one value and each name for "not logged in" another.</summary>
        Public Enum LoginResult
            OK = 1
            LoginOK = 1
            LoginSuccess = 1
            Success = 1
            Successful = 1
            lrSuccess = 1
            UserCancel = 2
            LoginFail = 2
            Cancel = 2
            Cancelled = 2
            Canceled = 2
            lrCancel = 2
            ManualEntry = 2
        End Enum

        Public Property Result As LoginResult = LoginResult.Cancel
        Public Property LoginEmployee As Employee

        Public Sub ShowLogin()
            Using dlg As New Form With {.Text = "Supervisor login", .FormBorderStyle = FormBorderStyle.FixedDialog,
                                        .StartPosition = FormStartPosition.CenterScreen, .ClientSize = New Size(300, 130),
                                        .MinimizeBox = False, .MaximizeBox = False}
                Dim txtUser As New TextBox With {.Name = "txtUser", .Location = New Point(100, 12), .Width = 185}
                Dim txtPassword As New TextBox With {.Name = "txtPassword", .Location = New Point(100, 44), .Width = 185, .UseSystemPasswordChar = True}
                Dim cmdOK As New Button With {.Name = "cmdOK", .Text = "OK", .Location = New Point(124, 88), .DialogResult = DialogResult.OK}
                Dim cmdCancel As New Button With {.Name = "cmdCancel", .Text = "Cancel", .Location = New Point(210, 88), .DialogResult = DialogResult.Cancel}
                dlg.Controls.AddRange(New Control() {New Label With {.Text = "User", .Location = New Point(12, 15), .AutoSize = True}, txtUser,
                                      New Label With {.Text = "Password", .Location = New Point(12, 47), .AutoSize = True}, txtPassword, cmdOK, cmdCancel})
                dlg.AcceptButton = cmdOK
                dlg.CancelButton = cmdCancel
                Result = LoginResult.Cancel
                LoginEmployee = Nothing
                If dlg.ShowDialog() = DialogResult.OK Then
                    LoginEmployee = StationData.Employees.Find(Function(e) e.Name = txtUser.Text AndAlso e.Password = txtPassword.Text)
                    If LoginEmployee IsNot Nothing Then Result = LoginResult.Success
                End If
            End Using
        End Sub
    End Class
End Namespace
