' Prompts for a package serial number at a packing station and binds the chosen package to the
' current task. The package can come from one already held in the session's custom data, from
' typed input matched against configured patterns, or from a list of open packages offered by the
' open-box button. ShowSubForm drives each entry: it resets every field with DisposeObject,
' reloads settings with GetGlobalSetting, and shows the form only when GetPackageSN finds no
' package it can reuse. Pressing Enter in the combo box validates the serial by pattern, line,
' status and routing, creates the package when none exists, and then StoreData publishes it to
' Packages and custom data before CloseSubForm. The open-box and close-box buttons both pass
' CheckAccess first, and a non-zero m_OpenBoxPKGLevel switches open-box handling to a
' header-and-info-panel flow tied to a later task.
Imports FlexFlow
Imports System.Text

Imports ErrorMessage_Form

Namespace Input
''' <summary>
''' Represent form to get package SN from input
''' </summary>
Public Class frmPackageSN


#Region "Property"
    ''' <summary>
    ''' Error form that every handler below reports through; RaiseError shows the error, and control
    ''' then continues in the caller.
    ''' </summary>
    Private m_oErrForm As FlexFlow.ffInterfaces.IFFErrorMessageForm
    Private m_PackageSN As String
    Private m_PackageSNPattern As String
    ''' <summary>
    ''' Upper-cased station setting kept as text, not Boolean; when it equals TRUE, the form load
    ''' hides and disables the open-box button.
    ''' </summary>
    Private m_CommandPrompt As String = "FALSE"
    ''' <summary>
    ''' Recreated empty by DisposeObject on every ShowSubForm.
    ''' </summary>
    Private m_PackedInforCol As New Collection
    ''' <summary>
    ''' Packaging level of this task, defaulting to 1 and replaced only by a numeric PACKAGELEVEL
    ''' setting. Custom data is keyed by it: level 1 keeps its package under "1", and the parent
    ''' package is looked up under "2".
    ''' </summary>
    Private m_PackageLevel As Integer = 1
    ''' <summary>
    ''' Reset to FALSE by DisposeObject; when it reads TRUE, the form load hides the open-box button
    ''' the same way the command prompt does.
    ''' </summary>
    Private m_MultiLevelPack As String = "FALSE"
    ''' <summary>
    ''' Package being worked on; set by GetPackageSN, by the key and click handlers, or by creation,
    ''' and then published by StoreData.
    ''' </summary>
    Private m_Package As Package

    ''' <summary>
    ''' Serial number type taken from the frmUnitSN task of the default task group; the value ANY
    ''' makes the lists show a unit's own SerialNumber instead of calling UnitMgr.GetSerialNumber.
    ''' </summary>
    Private m_SNtype As String
    Private m_CheckUnitStatus As String
    Private m_CheckPOStatus As String
    Private m_CheckPartStatus As String
    ''' <summary>
    ''' Loaded only when m_CheckUnitStatus is TRUE; CheckStatus reads it under the same condition.
    ''' </summary>
    Private m_CheckUnitList As SettingsCollection
    Private m_CheckPOList As SettingsCollection
    ''' <summary>
    ''' When True, an entered package must already exist, have no parent and pass the routing check,
    ''' and CheckStatus also tests the PKG statuses from m_CheckPKGList.
    ''' </summary>
    Private m_CheckPKGStatus As Boolean
    Private m_CheckPKGList As SettingsCollection
    ''' <summary>
    ''' Always the inverse of m_CheckPKGStatus; when True, a typed package whose status is not OPEN
    ''' is rejected.
    ''' </summary>
    Private m_CheckOpenStatus As Boolean
    ''' <summary>
    ''' Zero means normal entry; a positive value is the PACKAGELEVEL of a later task in this group
    ''' that auto-generates serials, and it turns on the open-box detail flow.
    ''' </summary>
    Private m_OpenBoxPKGLevel As Integer
    ''' <summary>
    ''' PARTIAL makes the close-box button set status CLOSED; any other value sets FORCECLOSED.
    ''' </summary>
    Private m_PackagingType As String

#End Region

    Public Sub New()
        MyBase.New()
        ' Fetched before InitializeComponent, so the error form already exists when any
        ' designer-wired handler runs.
        m_oErrForm = ErrorMessageFormLoader.GetErrorMessageForm
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region " Private Routines "
    ''' <summary>
    ''' Set the labels text according to the language seting.
    ''' </summary>
    ''' <remarks>
    ''' Set the needed labels text according to the language seting.
    ''' </remarks>
    Private Sub SetLanguage()
        ' Runs on every form load, so it also resets the packed-unit button colour and hides the
        ' info panel left from an earlier entry.
        Try
            cmdPackedUnit.BackColor = Color.LightSteelBlue
            pnlInfor.Visible = False
            With Me
                ' Level 1 and higher levels get different prompt captions, each looked up by label
                ' code.
                If m_PackageLevel = "1" Then
                    .lblPackageSN.Text = FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200126)
                Else
                    .lblPackageSN.Text = FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200216)
                End If

                .cmdCancel.Text = FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200100)
                .cmdOpenBox.Text = FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200130)
                ' Applied after the level-based caption, so a custom SNTEXTCAPTION always wins
                ' when CHANGESNINPUTNAME is TRUE in any letter case.
                If UCase(Task.GetSetting("CHANGESNINPUTNAME")) = "TRUE" Then
                    .lblPackageSN.Text = Task.GetSetting("SNTEXTCAPTION")
                End If

            End With
        Catch SysExcept As FFSystem.FFException
            ' Framework exceptions and other exceptions are both passed to the error form with the
            ' routine name as context.
            m_oErrForm.RaiseError(SysExcept, "frmPackageSN::SetLanguage", "frmPackageSN::SetLanguage")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmPackageSN::SetLanguage", "frmPackageSN::SetLanguage")
        End Try

    End Sub

    ''' <summary>
    ''' Get ascii value for alphanumeric keyboard check.
    ''' </summary>
    ''' <param name="UserKeyArgument"> keypress event argument.</param>
    ''' <remarks>
    ''' It translates alphanumeric values to ascii values.
    ''' </remarks>
    Public Function KeyAscii(ByVal UserKeyArgument As KeyPressEventArgs) As Short

        ' To convert return from a keypress event argument to a value to
        ' match the ascii value of the keyboard key pressed.

        KeyAscii = Asc(UserKeyArgument.KeyChar)

    End Function

    ''' <summary>
    ''' Get global settings.
    ''' </summary>
    ''' <remarks>
    ''' Retrieve settings of CHECKPARTSTATUS, CHECKPOSTATUS, 
    ''' CHECKUNITSTATUS, PACKAGELEVEL.
    ''' </remarks>
    Private Sub GetGlobalSetting()
        ' Fills every setting field that ShowSubForm needs; it must run after DisposeObject,
        ' because it only overwrites the fields whose settings are present.
        Try
            Dim i As Long
            Dim oTaskGroup As TaskGroup

            ' UCase turns a missing setting into an empty string, which the defaults further down
            ' then replace with FALSE.
            m_CheckPartStatus = UCase(task.GetSetting("CHECKPARTSTATUS"))
            m_CheckPOStatus = UCase(task.GetSetting("CHECKPOSTATUS"))
            m_CheckUnitStatus = UCase(task.GetSetting("CHECKUNITSTATUS"))
            ' A non-numeric or blank PACKAGELEVEL leaves the level at the 1 that DisposeObject
            ' set.
            If IsNumeric(task.GetSetting("PACKAGELEVEL")) Then m_PackageLevel = UCase(task.GetSetting("PACKAGELEVEL"))

            ' This is a station-level setting, not a task setting, so it applies to every task at
            ' the station.
            m_CommandPrompt = UCase(FlexFlow.ConfigurationMgr.GetStationConfigSetting("COMMANDPROMPT"))

            ' The setting text is converted to Boolean here (an empty one leaves it False), and
            ' the open-status flag is its inverse.
            If task.GetSetting("CHECKPKGSTATUS") <> "" Then m_CheckPKGStatus = task.GetSetting("CHECKPKGSTATUS")
            ' Derived here once, so changing CHECKPKGSTATUS flips both the package-status check
            ' and the open-status check together.
            m_CheckOpenStatus = Not m_CheckPKGStatus

            ' The list is read only when the flag is on; CheckStatus iterates it under that same
            ' flag.
            If m_CheckPKGStatus Then
                m_CheckPKGList = task.GetSettingCollection("CHECKPKGLIST")
            End If

            ' Read through the helper using this task's group and order, rather than from this
            ' task alone.
            m_PackagingType = clsFunction.GetSettingInTaskGroup(Me.Task.TaskGroup, Me.Task.Order, "PACKAGINGTYPE")

            ' Walks the default task group to find the frmUnitSN task, whose SERIALNUMBERTYPE
            ' decides how unit serials are listed on this form.
            oTaskGroup = FlexFlow.ConfigurationMgr.GetTaskGroup(Nothing, 0)
            ' If the group has no current task, it is advanced once, so that GetCurrentTask
            ' returns a task when the loop starts.
            If oTaskGroup.GetCurrentTask Is Nothing Then
                oTaskGroup.GetNextTask()
            End If
            ' Runs at most TaskCount times and advances one task per pass; it stops at the first
            ' frmUnitSN task, and a blank type there becomes ANY. If no such task is found,
            ' m_SNtype keeps the value DisposeObject gave it.
            For i = 1 To oTaskGroup.TaskCount
                If oTaskGroup.GetCurrentTask.QualifiedFormName = "Input.frmUnitSN" Then
                    m_SNtype = UCase(oTaskGroup.GetCurrentTask.GetSetting("SERIALNUMBERTYPE"))
                    If m_SNtype <> "" Then
                        Exit For
                    Else
                        m_SNtype = "ANY"
                        Exit For
                    End If
                End If
                oTaskGroup.GetNextTask()
            Next i

            ' Blank flags are normalised to FALSE, so the TRUE comparisons here and in CheckStatus
            ' act on a definite value.
            If m_CheckUnitStatus = "" Then m_CheckUnitStatus = "FALSE"
            If m_CheckPOStatus = "" Then m_CheckPOStatus = "FALSE"
            If m_CheckPartStatus = "" Then m_CheckPartStatus = "FALSE"

            ' The unit and PO status lists load only when their flags are TRUE, matching the loops
            ' in CheckStatus.
            If m_CheckUnitStatus.ToUpper = "TRUE" Then
                m_CheckUnitList = task.GetSettingCollection("CHECKUNITLIST")                               '' Get the setting of 'CHECKUNITSTATUS'.
            End If
            If m_CheckPOStatus.ToUpper = "TRUE" Then
                m_CheckPOList = task.GetSettingCollection("CHECKPOLIST")                                '' Get the setting of 'CHECKPOSTATUS'.
            End If
        Catch SysExcept As FFSystem.FFException
            ' On any failure the fields keep whatever was read before the exception.
            m_oErrForm.RaiseError(SysExcept, "frmPackageSN::GetGlobalSetting", "frmPackageSN::GetGlobalSetting")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmPackageSN::GetGlobalSetting", "frmPackageSN::GetGlobalSetting")
        End Try

    End Sub

#End Region

#Region " Event Routines "
    ''' <summary>
    ''' Form load actions.
    ''' </summary>
    ''' <remarks>
    ''' Change label text according to the language seting;
    ''' make cboPackageSN focused.
    ''' </remarks>
    Private Sub frmPackageSN_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Called directly by ShowSubForm each time the form is shown, not only by the designer's
        ' load event.
        Try
            ' Removing before adding keeps exactly one KeyUp and one Leave autocomplete handler,
            ' even though this routine runs on every show; without the removal, each show would
            ' attach another copy.
            RemoveHandler cboPackageSN.KeyUp, AddressOf AutoCompleteCombo_KeyUp
            AddHandler cboPackageSN.KeyUp, AddressOf AutoCompleteCombo_KeyUp     ' AutoComplete Function
            RemoveHandler cboPackageSN.Leave, AddressOf AutoCompleteCombo_Leave
            AddHandler cboPackageSN.Leave, AddressOf AutoCompleteCombo_Leave     ' AutoComplete Function

            ' Captions are set before the input is cleared and focused, because SetLanguage also
            ' hides the info panel.
            Call SetLanguage()

            cboPackageSN.Text = ""
            cboPackageSN.Focus()

            ' Either the command-prompt setting or multi-level packing hides the open-box button,
            ' and both also disable it so it cannot be triggered.
            If UCase(m_CommandPrompt) = "TRUE" Then
                cmdOpenBox.Visible = False
                cmdOpenBox.Enabled = False
            End If

            If UCase(m_MultiLevelPack) = "TRUE" Then
                cmdOpenBox.Visible = False
                cmdOpenBox.Enabled = False
            End If

            ' The reset button is brought to the front so it stays reachable above the panels.
            cmdReset.BringToFront()
            cmdReset.Visible = True
        Catch SysExcept As FFSystem.FFException
            m_oErrForm.RaiseError(SysExcept, "frmPackageSN::Load", "frmPackageSN::Load")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmPackageSN::Load", "frmPackageSN::Load")
        End Try
    End Sub

    ''' <summary>
    ''' Get the PackageSN.
    ''' </summary>
    ''' <remarks>
    ''' Get the PackageSN from the input.
    ''' </remarks>
    Public Overrides Sub ShowSubForm()
        ' Entry point for each package prompt in the task flow.
        Try
            ' The order matters: DisposeObject resets the level to 1 and the flags to empty before
            ' GetGlobalSetting reloads them, and GetPackageSN then relies on the reloaded level.
            Call DisposeObject()
            Call GetGlobalSetting()

            ' -- Check if the system already has the package or not
            ' -- If it has the package --> do not ask
            ' -- Otherwise ask for the package
            If GetPackageSN() Then
                ' A usable package is already known for this level, so the task completes without
                ' showing the form.
                CloseSubForm()
            Else
                ' With package checking on, a parent package stored under the next level's key,
                ' such as "2" for level 1, has its serial shown in the header.
                If m_CheckPKGStatus AndAlso Not UtilityMgr.GetCustomData((m_PackageLevel + 1).ToString) Is Nothing Then
                    Dim oPack As Package = UtilityMgr.GetCustomData((m_PackageLevel + 1).ToString)
                    SetHeader(oPack.SerialNumber, True)
                End If
                ' The base class shows the form first; the load routine then wires handlers and
                ' sets captions on the visible form.
                MyBase.ShowSubForm()
                frmPackageSN_Load(Nothing, Nothing)
            End If

            ' Focus returns to the input whether or not the form was shown.
            cboPackageSN.Focus()
        Catch SysExcept As FFSystem.FFException
            m_oErrForm.RaiseError(SysExcept, "frmPackageSN::ShowSubForm", "frmPackageSN::ShowSubForm")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmPackageSN::ShowSubForm", "frmPackageSN::ShowSubForm")
        End Try

    End Sub

    ''' <summary>
    ''' To get package from CustomData
    ''' </summary>
    ''' <returns>Boolean: TRUE if get a package in CustomData</returns>
    Private Function GetPackageSN() As Boolean
        ' Returns True when a package for this level can be reused: either a Package object under
        ' the level key, or a serial string under the PackLevel key.
        Try
            ' The key is the level as text; for example, level 1 reads the entry "1" that
            ' StoreData wrote.
            m_Package = UtilityMgr.GetCustomData(CStr(m_PackageLevel))
            If Not m_Package Is Nothing Then
                ' Refreshed so that the status test below sees the package's current status and
                ' not the one cached in the session.
                m_Package.Refresh()
                ' A package that was closed in the meantime is removed from custom data, so the
                ' operator is asked for a new one.
                If (UCase(m_Package.Status.Description) = "CLOSED") Or (UCase(m_Package.Status.Description) = "FORCECLOSED") Then
                    UtilityMgr.RemoveCustomData(CStr(m_PackageLevel))
                    Return False
                Else
                    ' The reused package is added to Packages again, as StoreData does for a newly
                    ' entered one.
                    Packages.Add(m_Package)
                    Return True
                End If
            End If

            ' Fallback key such as "PackLevel1" holding only a serial; in that case True is
            ' returned while m_Package stays Nothing.
            m_PackageSN = UtilityMgr.GetCustomData("PackLevel" & CStr(m_PackageLevel))
            If Not m_PackageSN Is Nothing Then
                Return True
            End If

            Return False
        Catch SysExcept As FFSystem.FFException
            ' After an exception the function ends without a Return, so it yields False and the
            ' form is shown.
            m_oErrForm.RaiseError(SysExcept, "frmPackageSN::GetPackageSN", "frmPackageSN::GetPackageSN")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmPackageSN::GetPackageSN", "frmPackageSN::GetPackageSN")
        End Try
    End Function

    ''' <summary>
    ''' Function to check access of the current or a newly logged in employee
    ''' </summary>
    ''' <param name="Operation">To check the open box or close box</param>
    ''' <returns>Boolean: TRUE if 1. current employee is in the group with access right,
    '''          2. "Login" is successful with an employee in the group with access right</returns>
    Private Function CheckAccess(Optional ByVal Operation As String = "OpenBox") As Boolean
        ' Returns True when the current employee, or an employee who logs in now, has the
        ' Station/Package right for the given operation.
        Try
            ' A login form object is created on every call, but it is shown only when the current
            ' employee lacks the right.
            Dim frmLogin As New FFLogin
            Dim bolResult As Boolean

            ' The current employee is checked first, so an authorised operator never sees a login
            ' prompt.
            bolResult = EmployeeMgr.CurrentEmployee.HasAccess("Station", "Package", Operation)
            If bolResult Then Return True
            With frmLogin
                .ShowLogin()
                ' A successful login without the right and a cancelled login each raise their own
                ' error; any other login result falls through to False.
                Select Case .Result
                    Case FFLogin.LoginResult.Success
                        bolResult = .LoginEmployee.HasAccess("Station", "Package", Operation)
                        If bolResult Then
                            Return True
                        Else
                            m_oErrForm.RaiseError(1000007, "", "")
                            Return False
                        End If
                    Case FFLogin.LoginResult.Cancel
                        m_oErrForm.RaiseError(1000006, "", "")
                        Return False
                End Select
            End With
            Return False
        Catch SysExcept As FFSystem.FFException
            m_oErrForm.RaiseError(SysExcept, "frmPackageSN::CheckAccess", "frmPackageSN::CheckAccess")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmPackageSN::CheckAccess", "frmPackageSN::CheckAccess")
        End Try
    End Function

    ''' <summary>
    ''' Check the PackageSN against the PACKAGESNPATTERN settings.
    ''' </summary>
    ''' <remarks>
    ''' Returns TRUE if the PackageSN matches one of the patterns.
    ''' </remarks>
    Private Function CheckPattern() As Boolean
        ' Returns False when no pattern matches, and also when the PACKAGESNPATTERN collection is
        ' empty, so a task with no patterns accepts no typed serial.
        Try
            Dim bolMatch As Boolean = False
            Dim oSettingCollection As SettingsCollection = task.GetSettingCollection("PACKAGESNPATTERN")
            Dim oItem As SettingsCollection.Setting

            ' Stops at the first pattern that matches; the order of the patterns does not change
            ' the result.
            For Each oItem In oSettingCollection
                ' Both sides are upper-cased, so the VB Like match ignores case; for example,
                ' "pk123" becomes "PK123", which matches "PK###" because each # stands for one
                ' digit.
                If m_PackageSN.ToUpper Like oItem.Value.ToUpper Then
                    bolMatch = True
                    Exit For
                End If
            Next

            Return bolMatch
        Catch SysExcept As FFSystem.FFException
            m_oErrForm.RaiseError(SysExcept, "frmPackageSN::CheckPattern", "frmPackageSN::CheckPattern")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmPackageSN::CheckPattern", "frmPackageSN::CheckPattern")
        End Try
    End Function

    ''' <summary>
    ''' To store the package into the group (add the package into Packages and CustomData group)
    ''' </summary>
    Private Sub StoreData()
        ' Publishes m_Package in three places: the Packages collection, the Label custom data
        ' entry, and the level-keyed entry that GetPackageSN reads on the next show.
        Try
            Packages.Add(m_Package)
            ' The Label entry holds only one package, so each call replaces the one stored before.
            UtilityMgr.AddCustomData("Label", m_Package)

            UtilityMgr.AddCustomData(CStr(m_PackageLevel), m_Package)
            ' Hides the open-box detail list once a package has been chosen.
            pnlInfor.Visible = False
        Catch SysExcept As FFSystem.FFException
            m_oErrForm.RaiseError(SysExcept, "frmPackageSN::StoreData", "frmPackageSN::StoreData")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmPackageSN::StoreData", "frmPackageSN::StoreData")
        End Try
    End Sub

    ''' <summary>
    ''' To check the package with the group status inputed from station configuration.
    ''' True: CheckUnitStatus, CheckPartStatus, CheckPOStatus setting from local; 
    ''' False: The others
    ''' </summary>
    ''' <returns>Boolean</returns>
    Private Function CheckStatus() As Boolean
        ' Builds one status request from every enabled check and asks PackageMgr once; if no check
        ' is enabled, the package passes.
        Try
            Dim oStatusBuilder As StatusBuilder
            Dim i As Integer
            Dim bolResult As Boolean = False
            Dim bolCheck As Boolean = False

            oStatusBuilder = New StatusBuilder

            If UCase(m_CheckUnitStatus.ToUpper) = "TRUE" Then
                ' The setting lists are read by the string keys "1" to Count, so their entries
                ' must be keyed by position.
                For i = 1 To m_CheckUnitList.Count
                    oStatusBuilder.AddStatus("UNT", m_CheckUnitList.Item(CStr(i)).Value)
                Next
                bolCheck = True
            End If

            If UCase(m_CheckPOStatus.ToUpper) = "TRUE" Then
                For i = 1 To m_CheckPOList.Count
                    oStatusBuilder.AddStatus("PDO", m_CheckPOList.Item(CStr(i)).Value)
                Next
                bolCheck = True
            End If

            If UCase(m_CheckPartStatus.ToUpper) = "TRUE" Then
                ' The part check always requires the ACTIVE status, without any list.
                oStatusBuilder.AddStatus("PST", "ACTIVE")
                bolCheck = True
            End If

            If m_CheckPKGStatus Then
                For i = 1 To m_CheckPKGList.Count
                    oStatusBuilder.AddStatus("PKG", m_CheckPKGList.Item(CStr(i)).Value)
                Next
                bolCheck = True
            End If


            ' bolCheck records whether any group added a status; StatusOK is called only in that
            ' case.
            If bolCheck Then
                If PackageMgr.StatusOK(m_Package, oStatusBuilder) Then
                    bolResult = True
                End If
            Else
                bolResult = True '' Return true if no status can be checked.
            End If

            oStatusBuilder = Nothing
            Return bolResult
        Catch SysExcept As FFSystem.FFException
            ' On a framework error the package serial is passed as context, the input is cleared
            ' for a new scan, and False is returned so the callers stop.
            m_oErrForm.RaiseError(SysExcept, m_Package.SerialNumber, "frmPackageSN::CheckStatus")
            cboPackageSN.Text = ""
            cboPackageSN.Focus()
            Return False
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmPackageSN::CheckStatus", "frmPackageSN::CheckStatus")
            cboPackageSN.Text = ""
            cboPackageSN.Focus()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' To get the most new unit in the package
    ''' </summary>
    ''' <returns>Unit object: the last unit in the package</returns>
    Private Function GetPackedUnit() As Unit
        ' Finds a unit inside m_Package to use for routing; it returns Nothing when m_Package is
        ' Nothing or when no unit is found.
        Try
            Dim oParentPKGCol As PackageCollection
            Dim oParentPkg As Package
            Dim oChildUnit As Unit
            Dim oChildUnitCol As UnitCollection

            If Not m_Package Is Nothing Then
                ' A stage 1 package holds units directly, so the first item of its unit collection
                ' is taken.
                If (m_Package.Stage = 1) Then
                    oChildUnitCol = PackageMgr.GetChildUnitsFromPackage(m_Package)
                    If (Not (oChildUnitCol Is Nothing) And (oChildUnitCol.Count > 0)) Then
                        oChildUnit = oChildUnitCol.Item(1)
                    End If
                Else
                    oParentPkg = m_Package
                    ' Higher stages descend through the first child package until stage 1 or lower
                    ' is reached; for example, stage 3 goes to its first child at stage 2, then to
                    ' that package's first child at stage 1.
                    Do Until oParentPkg.Stage <= 1
                        oParentPKGCol = PackageMgr.GetChildPackagesFromPackage(oParentPkg)
                        oParentPkg = oParentPKGCol.Item(1)
                    Loop
                    ' After the descent, oParentPKGCol is the last child collection fetched, and
                    ' its first item is the stage 1 package whose units are read.
                    If (Not (oParentPKGCol Is Nothing) And (oParentPKGCol.Count > 0)) Then
                        oChildUnitCol = PackageMgr.GetChildUnitsFromPackage(oParentPKGCol.Item(1))
                        If (Not (oChildUnitCol Is Nothing) And (oChildUnitCol.Count > 0)) Then
                            oChildUnit = oChildUnitCol.Item(1)
                        End If
                    End If
                End If

                ' oChildUnit stays Nothing when the collections are empty, and the caller treats
                ' that as an error.
                Return oChildUnit
            End If
        Catch SysExcept As FFSystem.FFException
            ' On errors the input is cleared and the function ends without a Return, so it yields
            ' Nothing.
            m_oErrForm.RaiseError(SysExcept, m_Package.SerialNumber, "frmPackageSN::GetPackedUnit")
            cboPackageSN.Text = ""
            cboPackageSN.Focus()
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, m_Package.SerialNumber, "frmPackageSN::GetPackedUnit")
            cboPackageSN.Text = ""
            cboPackageSN.Focus()
        End Try
    End Function

    ''' <summary>
    ''' To check if the unit can go to the next task setting from the station.
    ''' </summary>
    ''' <returns>Boolean: TRUE if the newest unit in the package can go to the next task
    ''' (using UnitMgr.RoutingOK()); FALSE otherwise</returns>
    Private Function CheckRouting() As Boolean
        ' Returns True only when a unit was found and routing allows it; in that case the unit is
        ' also stored in Me.Unit for the later tasks.
        Try
            Dim oUnit As Unit

            oUnit = GetPackedUnit()
            ' A package with no unit found raises an error that names the package, and the
            ' function leaves with False.
            If oUnit Is Nothing Then
                m_oErrForm.RaiseError(1103142, m_Package.SerialNumber, "frmPackageSN::CheckRouting")
                cboPackageSN.Text = ""
                cboPackageSN.Focus()
                Exit Function
            Else
                ' When RoutingOK fails, the function reaches its end without a Return and yields
                ' False.
                If UnitMgr.RoutingOK(oUnit) Then
                    Me.Unit = oUnit
                    Return True
                End If
            End If
        Catch SysExcept As FFSystem.FFException
            m_oErrForm.RaiseError(SysExcept, m_Package.SerialNumber, "frmPackageSN::CheckRouting")
            cboPackageSN.Text = ""
            cboPackageSN.Focus()
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, m_Package.SerialNumber, "frmPackageSN::CheckRouting")
            cboPackageSN.Text = ""
            cboPackageSN.Focus()
        End Try
    End Function

    ''' <summary>
    ''' To reset all variables to Empty
    ''' </summary>
    Private Sub DisposeObject()
        ' Mirrors the field initialisers, so each ShowSubForm starts from the same defaults;
        ' setting m_OpenBoxPKGLevel back to 0 also leaves open-box mode.
        Try
            m_PackageSN = ""
            m_PackageSNPattern = ""
            m_CommandPrompt = "FALSE"
            m_PackedInforCol = New Collection
            m_PackageLevel = 1
            m_MultiLevelPack = "FALSE"
            m_Package = Nothing

            m_SNtype = ""
            m_CheckUnitStatus = ""
            m_CheckPOStatus = ""
            m_CheckPartStatus = ""
            m_CheckUnitList = Nothing
            m_CheckPOList = Nothing
            m_CheckPKGStatus = False
            m_CheckPKGList = Nothing
            m_CheckOpenStatus = False
            m_OpenBoxPKGLevel = 0

            m_PackagingType = ""
        Catch SysExcept As FFSystem.FFException
            m_oErrForm.RaiseError(SysExcept, "frmPackageSN::DisposeObject", "DisposeObject")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmPackageSN::DisposeObject", "DisposeObject")
        End Try
    End Sub
    Private Sub frmPackageSN_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus
        ' Focus is sent to the input only when no control inside the form already has it.
        If (Me.ActiveControl Is Nothing) Then
            cboPackageSN.Focus()
        End If
    End Sub

    Private Sub cmdOpenBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpenBox.Click
        ' The same button works in two steps: the first click lists open packages, and a click
        ' while its caption has changed confirms the chosen serial.
        Try
            ' The caption is compared, trimmed and upper-cased, with the label text this button
            ' starts with, to tell which step is running.
            If Trim(UCase(cmdOpenBox.Text)) = Trim(UCase(FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200130))) Then
                ' -- Check open box's access
                If CheckAccess() Then
                    ' The combo is cleared before it is refilled with open packages.
                    cboPackageSN.Items.Clear()
                    ' Sets m_OpenBoxPKGLevel when a later task in the group auto-generates
                    ' serials; the level found there decides which open packages are listed.
                    Call GetOpenBoxPKGLevel()

                    Dim oPackage As Package
                    Dim oPackageCol As PackageCollection

                    ' In auto-generate mode the header is hidden and packages are listed at that
                    ' later task's level, not at this task's level.
                    If m_OpenBoxPKGLevel > 0 Then
                        SetHeader("", False)
                        oPackageCol = PackageMgr.GetAllOpenPackages(m_OpenBoxPKGLevel)
                    Else
                        If Not IsNumeric(m_PackageLevel) Then
                            m_PackageLevel = 1
                        End If
                        oPackageCol = PackageMgr.GetAllOpenPackages(m_PackageLevel)
                    End If

                    ' The combo becomes a drop-down only when there is something to list.
                    If oPackageCol.Count() > 0 Then
                        cboPackageSN.DropDownStyle = ComboBoxStyle.DropDown
                    End If

                    ' Get the open boxes of current line
                    If ConfigurationMgr.GetStationConfigSetting("CHECKLINE") Then
                        For Each oPackage In oPackageCol
                            If oPackage.Station.Line.ID = StationMgr.CurrentStation.Line.ID Then

                                cboPackageSN.Items.Add(oPackage.SerialNumber)
                            End If
                        Next
                    Else
                        For Each oPackage In oPackageCol
                            cboPackageSN.Items.Add(oPackage.SerialNumber)
                        Next
                    End If

                    ' When nothing is listed, an error is raised and the caption and simple style
                    ' are restored, so the next click starts the first step again.
                    If cboPackageSN.Items.Count > 0 Then
                        cmdOpenBox.Text = FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200037)
                    Else
                        m_oErrForm.RaiseError(1000066, "", "")
                        cmdOpenBox.Text = FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200130)
                        cboPackageSN.DropDownStyle = ComboBoxStyle.Simple
                    End If


                    cboPackageSN.Focus()
                End If

            Else
                ' Second step: the caption is restored first, so the next click starts a new
                ' listing.
                cmdOpenBox.Text = FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200130)
                ' An empty combo only resets the style and keeps focus, without choosing anything.
                If cboPackageSN.Text <> "" Then
                    m_PackageSN = UCase(cboPackageSN.Text)
                    m_Package = PackageMgr.GetPackage(m_PackageSN)
                    ' A package from another line stops the confirmation; CheckLine has already
                    ' reported the error.
                    If ConfigurationMgr.GetStationConfigSetting("CHECKLINE") Then
                        If Not CheckLine(m_Package) Then
                            cboPackageSN.Focus()
                            Exit Sub
                        End If
                    End If

                    ' If open box isn't for detail list, process with the new methods
                    If m_OpenBoxPKGLevel > 0 Then
                        ' In auto-generate mode the chosen package becomes the open-box package
                        ' and the form stays open.
                        OpenBoxOk(cboPackageSN.Text.Trim)
                        Exit Sub
                    Else
                        ' A package that already holds items must pass CheckStatus, and it sets
                        ' the PackedDetail flag for the later tasks.
                        If m_Package.CurrentCount >= 1 Then
                            If Not CheckStatus() Then Exit Sub
                            UtilityMgr.AddCustomData("PackedDetail", "TRUE")
                        End If

                        ' The info panel is filled before StoreData publishes the package and the
                        ' form closes.
                        Call ShowPackInfoPanel(m_Package)
                        Call StoreData()
                        CloseSubForm()
                    End If
                Else
                    cboPackageSN.DropDownStyle = ComboBoxStyle.Simple
                    cboPackageSN.Focus()
                End If
            End If
        Catch SysExcept As FFSystem.FFException

            m_oErrForm.RaiseError(SysExcept, "frmPackageSN::cmdOpenBox_Click", "frmPackageSN::cmdOpenBox_Click")
        Catch ex As Exception

            m_oErrForm.RaiseError(ex, "frmPackageSN::cmdOpenBox_Click", "frmPackageSN::cmdOpenBox_Click")
        End Try

    End Sub

    Private Sub cmdReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        ' Clears the input and, when the open-box list is showing, restores the normal entry
        ' layout.
        Try
            ' A visible info panel means the open-box list was in use, so the items, the caption
            ' and the combo style are reset as well.
            If pnlInfor.Visible Then
                pnlInfor.Visible = False
                cboPackageSN.Items.Clear()
                cboPackageSN.Text = ""
                cboPackageSN.Focus()
                cboPackageSN.DropDownStyle = ComboBoxStyle.Simple
                cmdOpenBox.Text = FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200130)
            End If

            cboPackageSN.Text = ""
            cboPackageSN.Focus()

            ' Remove the AutoGenerateSN
            If Not UtilityMgr.GetCustomData("AUTOGENERATESN") Is Nothing Or m_OpenBoxPKGLevel > 0 Then
                UtilityMgr.RemoveCustomData((m_PackageLevel + 1).ToString)
                UtilityMgr.RemoveCustomData("OPENBOXPACKAGE") ' Reset Openbox process
                ReloadDefaultTaskGroup()
            End If
        Catch SysExcept As FFSystem.FFException
            m_oErrForm.RaiseError(SysExcept, "frmPackageSN::cmdReset", "frmPackageSN::cmdReset")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmPackageSN::cmdReset", "frmPackageSN::cmdReset")
        End Try

    End Sub

    ''' <summary>
    ''' Closes the current package after the CloseBox access check and restarts the task flow.
    ''' </summary>
    Private Sub cmdCloseBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCloseBox.Click
        Try
            If CheckAccess("CloseBox") Then
                ' For Pickup case for the multi-level
                If m_OpenBoxPKGLevel > 0 Then
                    ' In open-box mode the package is taken from the serial in the combo, not from
                    ' m_Package.
                    m_Package = PackageMgr.GetPackage(cboPackageSN.Text.Trim)
                End If

                If Not m_Package Is Nothing Then
                    ' PARTIAL packaging closes the package normally, and any other type
                    ' force-closes it; GetPackageSN treats both statuses as closed.
                    If m_PackagingType.ToUpper = "PARTIAL" Then
                        PackageMgr.UpdatePackageStatus(m_Package, "CLOSED")
                    Else
                        PackageMgr.UpdatePackageStatus(m_Package, "FORCECLOSED")
                    End If
                    ' All custom data is cleared, so no package from this session is reused when
                    ' the default task group starts again.
                    UtilityMgr.RemoveAllCustomData()
                    ReloadDefaultTaskGroup()
                End If
            End If
        Catch SysExcept As FFSystem.FFException
            m_oErrForm.RaiseError(SysExcept, "frmPackageSN::cmdCloseBox_Click", "frmPackageSN::cmdCloseBox_Click")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmPackageSN::cmdCloseBox_Click", "frmPackageSN::cmdCloseBox_Click")
        End Try
    End Sub

    Private Sub cboPackageSN_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPackageSN.SelectedIndexChanged
        ' Fills the info panel for the package selected in the drop-down.
        Try
            ' An empty selection does nothing.
            If cboPackageSN.Text <> "" Then
                ' Retrieve packages in the Detail List
                If m_OpenBoxPKGLevel > 0 Then
                    ' In open-box mode the list is painted by package stage through
                    ' PaintlsbPackedUnit instead.
                    Call PaintlsbPackedUnit(cboPackageSN.Text)
                    Exit Sub
                End If

                m_Package = PackageMgr.GetPackage(cboPackageSN.Text)

                cmdPackedUnit.BackColor = System.Drawing.Color.CornflowerBlue
                lsbPackedUnit.Items.Clear()
                pnlInfor.Visible = True
                ' The quantity label is the label text, then four spaces, then the package's
                ' CurrentCount; for example, a count of 5 gives the text followed by "    5".
                lblPackedQty.Text = FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200127) & Space(4) & CStr(m_Package.CurrentCount)

                ' At level 1 the panel lists the child units, using the serial type found in
                ' GetGlobalSetting; at higher levels it lists the child package serials.
                If m_PackageLevel = "1" Then
                    Dim oUnit As Unit
                    Dim oUnitCol As UnitCollection

                    oUnitCol = PackageMgr.GetChildUnitsFromPackage(m_Package)
                    For Each oUnit In oUnitCol
                        ' With a type other than ANY, each unit's serial of that type is shown;
                        ' otherwise the unit's own SerialNumber is shown.
                        lsbPackedUnit.Items.Add(IIf(m_SNtype <> "ANY", UnitMgr.GetSerialNumber(oUnit, m_SNtype), oUnit.SerialNumber))
                    Next
                Else
                    Dim oPackage As Package
                    Dim oPackageCol As PackageCollection
                    Dim oUnitCol As UnitCollection

                    oUnitCol = PackageMgr.GetChildUnitsFromPackage(m_Package)
                    oPackageCol = PackageMgr.GetChildPackagesFromPackage(m_Package)

                    ' Only the child package serials are added to the list at levels above 1.
                    For Each oPackage In oPackageCol
                        lsbPackedUnit.Items.Add(oPackage.SerialNumber)
                    Next
                End If
            End If

        Catch SysExcept As FFSystem.FFException
            m_oErrForm.RaiseError(SysExcept, "frmPackageSN::cboPackageSN_SelectedIndexChanged", "frmPackageSN::cboPackageSN_SelectedIndexChanged")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmPackageSN::cboPackageSN_SelectedIndexChanged", "frmPackageSN::cboPackageSN_SelectedIndexChanged")
        End Try
    End Sub

    Private Sub cboPackageSN_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboPackageSN.KeyPress
        ' Only Enter is acted on; the whole entry logic runs from here.
        Try
            ' Other keys are left to the combo box.
            If KeyAscii(e) = Keys.Enter Then
                ' Enter on an empty combo is ignored.
                If cboPackageSN.Text <> "" Then
                    ' The serial is trimmed and upper-cased once here, and every check below uses
                    ' that value.
                    m_PackageSN = Trim(UCase(cboPackageSN.Text))

                    ' If open box isn't for detail list, process with the new methods
                    If m_OpenBoxPKGLevel > 0 Then
                        ' In open-box mode, Enter behaves like the confirming click of the
                        ' open-box button.
                        Call cmdOpenBox_Click(Nothing, Nothing)
                    Else
                        ' An empty item list means the serial was typed or scanned; a filled list
                        ' means it must be one of the listed open packages.
                        If cboPackageSN.Items.Count = 0 Then
                            ' A serial that matches a pattern goes on to lookup; otherwise only
                            ' the word OPEN is accepted, as a command.
                            If CheckPattern() Then
                                ' To get the package and check if the SN is a new PackageSN instead of invalid SN
                                m_Package = PackageMgr.GetPackage(m_PackageSN)
                                ' If CurrentPackage is a created package, the status must be open
                                If Not m_Package Is Nothing Then
                                    ' An existing package from another line is rejected and the
                                    ' input is cleared.
                                    If ConfigurationMgr.GetStationConfigSetting("CHECKLINE") Then
                                        If Not CheckLine(m_Package) Then
                                            cboPackageSN.Text = ""
                                            cboPackageSN.Focus()
                                            Exit Sub
                                        End If
                                    End If

                                    ' A failed status check has already reported its error and
                                    ' cleared the input.
                                    If Not CheckStatus() Then Exit Sub

                                    ' VB's And evaluates both sides; a package that is not OPEN is
                                    ' rejected only while the open-status check is on, and the
                                    ' form is shown again.
                                    If UCase(m_Package.Status.Description) <> "OPEN" And m_CheckOpenStatus Then
                                        m_oErrForm.RaiseError(1000045, m_PackageSN, "")
                                        cboPackageSN.Text = ""
                                        MyBase.ShowSubForm()
                                    Else
                                        ' A package that already holds items sets PackedDetail for
                                        ' the later tasks.
                                        If m_Package.CurrentCount >= 1 Then
                                            UtilityMgr.AddCustomData("PackedDetail", "TRUE")
                                        End If

                                        ' To check package routing
                                        ' Get the newest unit in the package and check with
                                        ' UnitMgr.RoutingOK() if the unit can go to next task
                                        ' -- in method: CheckRouting()
                                        If m_CheckPKGStatus Then
                                            ' With package checking on, the package must not sit
                                            ' inside another package; a parent ID other than 0 is
                                            ' rejected.
                                            If m_Package.Parent.ID <> 0 Then
                                                m_oErrForm.RaiseError(1000083, m_PackageSN, "")
                                                cboPackageSN.Text = ""
                                                cboPackageSN.Focus()
                                                Exit Sub
                                            End If

                                            ' CheckRouting reports its own errors and sets Me.Unit
                                            ' on success; PackageSerialNumber is set only after
                                            ' routing passes.
                                            If CheckRouting() = False Then
                                                Exit Sub
                                            Else
                                                Me.PackageSerialNumber = m_Package.SerialNumber
                                            End If
                                        End If

                                        ' Both accepted paths publish the package and close the
                                        ' form.
                                        StoreData()
                                        CloseSubForm()
                                    End If

                                Else ' --- if m_package Is Nothing ---> Then Create a new package
                                    ' With package checking on, unknown serials cannot create
                                    ' packages and are rejected.
                                    If m_CheckPKGStatus Then
                                        m_oErrForm.RaiseError(1102043, m_PackageSN, "")
                                        cboPackageSN.Text = ""
                                        cboPackageSN.Focus()
                                        Exit Sub
                                    End If

                                    ' Falls back to level 1 before the level is written into the
                                    ' creation detail.
                                    If Not IsNumeric(m_PackageLevel) Then
                                        m_PackageLevel = 1
                                    End If

                                    ' The package is created with its level as XML detail and then
                                    ' read back, so m_Package holds the stored object.
                                    Dim oXMLDetailBuilder As New XMLDetailBuilder
                                    oXMLDetailBuilder.Add("PACKAGELEVEL", CStr(m_PackageLevel))
                                    PackageMgr.CreatePackage(m_PackageSN, oXMLDetailBuilder)
                                    m_Package = PackageMgr.GetPackage(m_PackageSN)

                                    StoreData()
                                    CloseSubForm()
                                End If

                            ElseIf UCase(m_PackageSN) = "OPEN" Then
                                Call cmdOpenBox_Click(sender, e)
                                cboPackageSN.Text = ""
                            Else
                                ' Any other unmatched text raises the pattern error and clears the
                                ' input.
                                m_oErrForm.RaiseError(1000038, m_PackageSN, "")
                                cboPackageSN.Text = ""
                                cboPackageSN.Focus()
                            End If
                        Else ' If the packageSN exist in the combobox
                            ' The entered serial must be one of the items in the combo list;
                            ' otherwise the selection error is raised.
                            If SearchComboBox(cboPackageSN, m_PackageSN) Then
                                ' To retrieve package object 
                                m_Package = PackageMgr.GetPackage(m_PackageSN)

                                ' Listed packages are published without the line, status and
                                ' routing checks that typed serials go through.
                                If m_Package.CurrentCount >= 1 Then
                                    UtilityMgr.AddCustomData("PackedDetail", "TRUE")
                                End If

                                Call StoreData()
                                CloseSubForm()
                            Else
                                m_oErrForm.RaiseError(1000042, m_PackageSN, "")
                                cboPackageSN.Text = ""
                                cboPackageSN.Focus()
                            End If
                        End If
                    End If
                End If
            End If
        Catch SysExcept As FFSystem.FFException
            m_oErrForm.RaiseError(SysExcept, "frmPackageSN::cboPackageSN_KeyPress", "frmPackageSN::cboPackageSN_KeyPress")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmPackageSN::cboPackageSN_KeyPress", "frmPackageSN::cboPackageSN_KeyPress")
        End Try
    End Sub

#End Region

#Region "open box new requirement"

    ''' <summary>
    ''' Get open box package level
    ''' </summary>
    Private Sub GetOpenBoxPKGLevel()
        ' Scans the tasks after this one in the group and takes the PACKAGELEVEL of the first task
        ' whose AUTOGENERATESN is true.
        Try
            Dim oTaskGroup As TaskGroup
            Dim nOrder As Integer
            Dim i As Integer
            Dim oTask As Task

            oTaskGroup = task.TaskGroup
            nOrder = task.Order

            ' Only later tasks are examined; for example, at order 2 in a group of 5, tasks 3 to 5
            ' are checked.
            For i = nOrder + 1 To oTaskGroup.Tasks.Count
                oTask = oTaskGroup.Tasks.Item(i)
                ' A blank AUTOGENERATESN is skipped before CBool, which keeps the conversion from
                ' seeing empty text.
                If oTask.GetSetting("AUTOGENERATESN") <> "" Then
                    If CBool(oTask.GetSetting("AUTOGENERATESN")) Then
                        ' If no task qualifies, m_OpenBoxPKGLevel keeps its earlier value, which
                        ' is 0 after DisposeObject.
                        m_OpenBoxPKGLevel = CInt(oTask.GetSetting("PACKAGELEVEL"))
                        Exit For
                    End If
                End If
            Next
        Catch SysExcept As FFSystem.FFException
            m_oErrForm.RaiseError(SysExcept, "frmPackageSN:GetOpenBoxPKGLevel", "")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmPackageSN:GetOpenBoxPKGLevel", "")
        End Try
    End Sub

    ''' <summary>
    ''' Paint lsbPackedUnits
    ''' </summary>
    ''' <param name="packageSN">Serial number of the package to show</param>
    Private Sub PaintlsbPackedUnit(ByVal packageSN As String)
        ' Fills the info panel for one package, choosing by the package's own Stage rather than by
        ' this task's level.
        Try
            Dim oPackageCol As PackageCollection
            Dim oUnitCol As UnitCollection
            Dim oCurPackage As Package
            Dim oUnit As Unit
            Dim oChildPackage As Package

            oCurPackage = PackageMgr.GetPackage(packageSN)

            cmdPackedUnit.BackColor = System.Drawing.Color.CornflowerBlue
            lsbPackedUnit.Items.Clear()
            pnlInfor.Visible = True
            lblPackedQty.Text = FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200127) & Space(4) & CStr(oCurPackage.CurrentCount)

            ' A stage 1 package lists its units using the serial type; deeper stages list their
            ' child package serials.
            If oCurPackage.Stage = 1 Then
                oUnitCol = PackageMgr.GetChildUnitsFromPackage(oCurPackage)
                For Each oUnit In oUnitCol
                    lsbPackedUnit.Items.Add(IIf(m_SNtype <> "ANY", UnitMgr.GetSerialNumber(oUnit, m_SNtype), oUnit.SerialNumber))
                Next
            Else
                oPackageCol = PackageMgr.GetChildPackagesFromPackage(oCurPackage)
                For Each oChildPackage In oPackageCol
                    lsbPackedUnit.Items.Add(oChildPackage.SerialNumber)
                Next
            End If
        Catch SysExcept As FFSystem.FFException
            m_oErrForm.RaiseError(SysExcept, "frmPackageSN:GetOpenBoxPKGLevel", "")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmPackageSN:GetOpenBoxPKGLevel", "")
        End Try
    End Sub

    ''' <summary>
    ''' Accepts a listed serial as the open-box package for the later auto-generate task and leaves
    ''' the form in normal entry mode.
    ''' </summary>
    Private Sub OpenBoxOk(ByVal packageSN As String)
        ' The serial must match an item in the combo list; otherwise the same error as an unlisted
        ' Enter is raised.
        If SearchComboBox(cboPackageSN, packageSN) Then
            Dim oPackage As Package

            oPackage = PackageMgr.GetPackage(packageSN)
            ' Stored under OPENBOXPACKAGE for the later tasks; the reset button removes this
            ' entry.
            UtilityMgr.AddCustomData("OPENBOXPACKAGE", oPackage)

            ' The input is returned to a simple, empty box so that the next scan starts fresh.
            cboPackageSN.DropDownStyle = ComboBoxStyle.Simple
            cboPackageSN.Text = ""
            cboPackageSN.Items.Clear()
            cboPackageSN.Focus()

            SetHeader(oPackage.SerialNumber, True)
            pnlInfor.Visible = False

            ' Setting this to zero ends open-box mode, so the next Enter takes the normal path.
            m_OpenBoxPKGLevel = 0

            ' The info panel shows the chosen package while the form stays open.
            ShowPackInfoPanel(oPackage)
        Else
            m_oErrForm.RaiseError(1000042, packageSN, "")
            cboPackageSN.Text = ""
            cboPackageSN.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Create PackageSN Button or label header
    ''' </summary>
    ''' <param name="caption">Text of the header</param>
    ''' <param name="visible">Show or hide the header</param>
    Private Sub SetHeader(ByVal caption As String, ByVal visible As Boolean)
        ' Shows or hides the header label with the given caption and shifts Panel5 to match.
        lblHeader.Visible = visible
        lblHeader.Text = caption

        If visible Then
            ' Each call moves Panel5 three pixels from where it currently is, down when the header
            ' is shown and up when it is hidden, so the position depends on the sequence of calls.
            Panel5.Location = New Point(Panel5.Location.X, Panel5.Location.Y + 3)
        Else
            Panel5.Location = New Point(Panel5.Location.X, Panel5.Location.Y - 3)
        End If
    End Sub
#End Region

#Region "Showpackinfopanel"
    ''' <summary>
    ''' Check Line 
    ''' </summary>
    ''' <param name="package">Check with this package</param>
    ''' <returns>True if the package belongs to the line of the current station</returns>
    Private Function CheckLine(ByVal package As Package) As Boolean
        ' Returns True only for a package on the current station's line. A mismatch raises an
        ' error and then yields False, because the function ends without a Return; a Nothing
        ' package yields False with no error.
        If Not package Is Nothing Then
            If package.Station.Line.ID = StationMgr.CurrentStation.Line.ID Then
                Return True
            Else
                m_oErrForm.RaiseError(1000017, "", "")
            End If
        End If
    End Function

    ''' <summary>
    ''' Show infor Panel
    ''' </summary>
    ''' <param name="parentPack">Show the infor of this package</param>
    Private Sub ShowPackInfoPanel(ByVal parentPack As Package)
        ' Builds a new panel each time, lets the base form place it, and has clsPackage fill it
        ' with details of the given package.
        Try
            Dim nPanel As New Panel
            Dim pack As New clsPackage()

            ' Create the display panel
            MyBase.DisplayInforPanel(nPanel)

            ' Sets the RESETPACKINFO flag in custom data as the panel is displayed.
            UtilityMgr.AddCustomData("RESETPACKINFO", True)

            ' The package and this task's settings are given to clsPackage before it draws into
            ' the panel.
            pack.CurrentPackage = parentPack
            pack.GetTaskSetting(task, False)
            pack.ShowInfoPanel(nPanel, Me)
            ' The parent layout is reset after the panel is filled, so the layout takes the new
            ' panel into account.
            MyBase.ResetParentlayout()
        Catch SysExcept As FFSystem.FFException
            m_oErrForm.RaiseError(SysExcept, "frmPackageSN::ShowPackInfoPanel", "frmPackageSN::ShowPackInfoPanel")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmPackageSN::ShowPackInfoPanel", "frmPackageSN::ShowPackInfoPanel")
        End Try
    End Sub

#End Region



End Class
End Namespace
