' The form gets the package serial number that later packing steps work on, either typed or
' scanned into cboPackageSN or picked from open higher-level packages through the two-stage
' open-box button and cboPalletSN. ShowSubForm clears the per-show fields and reads settings. If
' the package already stored under the current level is still open, it closes at once; otherwise
' it shows and loads the form. Entered serials are upper-cased, matched against wildcard patterns
' from task settings, looked up or created, and then published by StoreData. StoreData writes them
' to the Packages collection and to UtilityMgr custom data, which other steps read. Settings for
' the open-box path come from the second task in the task group that uses this same form name.
Option Strict Off
Option Explicit On 


Imports System.ComponentModel
Imports BaseForm.frmSubformBase
Imports FFSystem
Imports Input.modMain
Imports Packout
Namespace Input
Public Class frmMultiPackSN
    Inherits BaseForm.frmSubformBase

    ' Operator enters a package SN or scans the box
    ' This form is used only for PACKAGE , the ids for the sn label is 1200126
    Const M_MULTIPACKNAME As String = "Input.frmMultiPackSN"
    ''' <summary>
    ''' Loaded in the constructor. Every handler sends caught exceptions and numbered error codes to
    ''' this form instead of letting them escape.
    ''' </summary>
    Private m_oErrForm As FlexFlow.ffInterfaces.IFFErrorMessageForm
    ''' <summary>
    ''' Last serial taken from either combo box, always trimmed and upper-cased before pattern
    ''' checks and lookups.
    ''' </summary>
    Private m_PackageSN As String
    Private m_PackageSNPattern As String
    ''' <summary>
    ''' DisposeObject blanks this before GetGlobalSetting reads it, so "FALSE" only holds until the
    ''' first ShowSubForm.
    ''' </summary>
    Private m_CommandPrompt As String = "FALSE"
    Private m_PackedInforCol As New Collection
    ''' <summary>
    ''' Key under which the chosen package is stored in custom data. It starts at 1 and is replaced
    ''' by the PACKAGELEVEL setting, the second task's PACKAGELEVEL in the open-box path, or a
    ''' package Stage.
    ''' </summary>
    Private m_PackageLevel As Integer = 1
    ''' <summary>
    ''' Package most recently looked up or selected. cmdCloseBox_Click acts on whatever this holds
    ''' at click time.
    ''' </summary>
    Private m_Package As FlexFlow.Package


    Public Sub New()
        MyBase.New()

        ' Fetched before InitializeComponent, so the error form exists before any control can
        ' raise an event.
        m_oErrForm = ErrorMessage_Form.ErrorMessageFormLoader.GetErrorMessageForm()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub


#Region "Set for Multipack"
    ''' <summary>
    ''' Chooses the serial-number caption by level, then lets a CHANGESNINPUTNAME setting replace
    ''' it. With isOpenPackage the settings come from the second task using this form; otherwise
    ''' they come from the current task.
    ''' </summary>
    Private Sub SetLanguage(Optional ByVal isOpenPackage As Boolean = False)
        Dim changeSNInputName As String
        Try


            With Me
                ' Option Strict Off lets the Integer level compare with the string "1". Level 1
                ' shows one label code and any other level shows the other.
                If m_PackageLevel = "1" Then
                    ' unit SN
                    .lblPackageSN.Text = FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200126)
                Else
                    ' package SN
                    .lblPackageSN.Text = FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200216)
                End If
                .cmdCancel.Text = FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200100)

                '***************** change sn input name if the CHANGESNINPUTNAME is true****************
                If isOpenPackage Then
                    changeSNInputName = ""
                    changeSNInputName = GetTaskSetting(2, M_MULTIPACKNAME, "CHANGESNINPUTNAME")
                    If changeSNInputName.ToUpper = "TRUE" Then
                        ' GetTaskSetting upper-cases what it returns, so a caption set this way
                        ' always appears in capitals.
                        .lblPackageSN.Text = GetTaskSetting(2, M_MULTIPACKNAME, "SNTEXTCAPTION")
                    End If

                ElseIf UCase(Task.GetSetting("CHANGESNINPUTNAME")) = "TRUE" Then
                    .lblPackageSN.Text = Task.GetSetting("SNTEXTCAPTION")
                End If
            End With


        Catch FFEx As FFException
            m_oErrForm.RaiseError(FFEx, "frmMultiPackSN::SetLanguage", "frmMultiPackSN::SetLanguage")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmMultiPackSN::SetLanguage", "frmMultiPackSN::SetLanguage")
        End Try
    End Sub


    ''' <summary>
    ''' Returns the character code of the key; callers compare it with Keys.Enter.
    ''' </summary>
    Function KeyAscii(ByVal UserKeyArgument As System.Windows.Forms.KeyPressEventArgs) As Short
        ' Enter produces KeyChar 13 (carriage return), which equals the numeric value of
        ' Keys.Enter. That is why callers can compare this result with Keys.Enter directly.
        KeyAscii = Asc(UserKeyArgument.KeyChar)
    End Function

    Private Sub GetGlobalSetting()
        Try
            ' A blank or non-numeric value leaves m_PackageLevel at the 1 set by DisposeObject.
            If IsNumeric(Task.GetSetting("PACKAGELEVEL")) Then m_PackageLevel = Task.GetSetting("PACKAGELEVEL")
            ' Upper-cased so later comparisons need not care how the station setting was typed.
            m_CommandPrompt = UCase(FlexFlow.ConfigurationMgr.GetStationConfigSetting("COMMANDPROMPT"))

        Catch FFEx As FFException
            m_oErrForm.RaiseError(FFEx, "frmMultiPackSN::GetGlobalSetting", "frmMultiPackSN::GetGlobalSetting")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmMultiPackSN::GetGlobalSetting", "frmMultiPackSN::GetGlobalSetting")
        End Try
    End Sub


    ''' <summary>
    ''' No Handles clause ties this to Load; ShowSubForm calls it directly after the base form is
    ''' shown.
    ''' </summary>
    Private Sub frmMultiPackSN_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Removing before adding keeps exactly one handler attached, however many times the
            ' form is shown. RemoveHandler does nothing when no handler is attached.
            RemoveHandler cboPackageSN.KeyUp, AddressOf AutoCompleteCombo_KeyUp
            AddHandler cboPackageSN.KeyUp, AddressOf AutoCompleteCombo_KeyUp
            RemoveHandler cboPackageSN.Leave, AddressOf AutoCompleteCombo_Leave
            AddHandler cboPackageSN.Leave, AddressOf AutoCompleteCombo_Leave

            SetLanguage()
            cmdPackedUnit.BackColor = Color.CornflowerBlue
            ' Reads back the package an earlier StoreData saved under this level key, so the
            ' header shows the serial already in progress.
            m_Package = FlexFlow.UtilityMgr.GetCustomData(m_PackageLevel)
            If Not m_Package Is Nothing Then
                lblHeader.Visible = True
                lblHeader.Text = m_Package.SerialNumber
            Else
                ' The header text is cleared but its Visible state is left as a previous show set
                ' it.
                lblHeader.Text = ""
            End If

            cboPackageSN.Focus()

        Catch FFEx As FFException
            m_oErrForm.RaiseError(FFEx, "frmMultiPackSN::Load", "frmMultiPackSN::Load")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmMultiPackSN::Load", "frmMultiPackSN::Load")
        End Try
    End Sub

    Public Overrides Sub ShowSubForm()
        Try
            ' Reset must come first. It sets the level to 1, and GetGlobalSetting may then
            ' overwrite that before GetPackageSN uses it as the lookup key.
            DisposeObject()
            GetGlobalSetting()

            ' True means an open package is already stored for this level, so the form closes
            ' without being shown.
            If GetPackageSN() Then
                Me.CloseSubForm()
            Else
                MyBase.ShowSubForm()

                ' Runs the load logic by hand because it is not wired to the Load event.
                frmMultiPackSN_Load(Nothing, Nothing)

            End If
            cboPackageSN.Focus()

        Catch FFEx As FFException
            m_oErrForm.RaiseError(FFEx, "frmMultiPackSN::ShowSubForm", "frmMultiPackSN::ShowSubForm")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmMultiPackSN::ShowSubForm", "frmMultiPackSN::ShowSubForm")
        End Try
    End Sub


    ''' <summary>
    ''' Decides whether the form can be skipped. It clears the MULTIPACKCLOSEPACKAGEDETAIL flag and
    ''' sets it back to "TRUE" only when the stored package is still open after Refresh. A closed
    ''' stored package is dropped, so the operator must enter a new one. After a caught exception
    ''' the result is the Boolean default, False.
    ''' </summary>
    Private Function GetPackageSN() As Boolean
        Try
            FlexFlow.UtilityMgr.RemoveCustomData("MULTIPACKCLOSEPACKAGEDETAIL")
            m_Package = FlexFlow.UtilityMgr.GetCustomData(m_PackageLevel)
            If Not m_Package Is Nothing Then
                ' Refresh comes before the status test so a package closed elsewhere since it was
                ' stored is seen as closed.
                m_Package.Refresh()
                ' Case-insensitive status test: "Closed" or "ForceClosed" both match.
                If UCase(m_Package.Status.Description) = "CLOSED" Or UCase(m_Package.Status.Description) = "FORCECLOSED" Then
                    FlexFlow.UtilityMgr.RemoveCustomData(m_PackageLevel)
                    Return False
                Else
                    FlexFlow.UtilityMgr.AddCustomData("MULTIPACKCLOSEPACKAGEDETAIL", "TRUE")
                    Return True
                End If
            Else
                Return False
            End If
        Catch FFEx As FFException
            m_oErrForm.RaiseError(FFEx, "frmMultiPackSN::GetPackageSN", "frmMultiPackSN::GetPackageSN")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmMultiPackSN::GetPackageSN", "frmMultiPackSN::GetPackageSN")
        End Try
    End Function

    ''' <summary>
    ''' PackLevel 2 reads patterns from the second task using this form; any other value reads the
    ''' current task. Both the serial and each pattern are upper-cased before the VB Like test. For
    ''' example, "ab123" becomes "AB123" and matches "ab###" (read as "AB###"), since # matches one
    ''' digit. An empty pattern collection gives False.
    ''' </summary>
    Private Function CheckPattern(Optional ByVal PackLevel As Integer = 0) As Boolean
        Try
            Dim PatternCollection As FlexFlow.SettingsCollection
            Dim patternSetting As FlexFlow.SettingsCollection.Setting
            CheckPattern = False

            If PackLevel = 2 Then
                PatternCollection = GetTaskSettingCol(2, M_MULTIPACKNAME, "PACKAGESNPATTERN")
            Else
                PatternCollection = Task.GetSettingCollection("PACKAGESNPATTERN")
            End If


            For Each patternSetting In PatternCollection
                If m_PackageSN.ToUpper Like patternSetting.Value.ToUpper Then
                    CheckPattern = True
                    Exit For
                End If
            Next
        Catch FFEx As FFException
            m_oErrForm.RaiseError(FFEx, "frmMultiPackSN::CheckPattern", "frmMultiPackSN::CheckPattern")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmMultiPackSN::CheckPattern", "frmMultiPackSN::CheckPattern")
        End Try
    End Function

    ''' <summary>
    ''' Publishes m_Package. It goes into Packages and under its level key, which GetPackageSN and
    ''' the load code read back. It is also stored under "Label", and the level under
    ''' MULTIPACKLEVEL. When called twice in a row, "Label" and MULTIPACKLEVEL keep the second
    ''' call's values, while each level key keeps its own package.
    ''' </summary>
    Private Sub StoreData()
        Try
            Packages.Add(m_Package)
            FlexFlow.UtilityMgr.AddCustomData(m_PackageLevel, m_Package)
            FlexFlow.UtilityMgr.AddCustomData("Label", m_Package)
            FlexFlow.UtilityMgr.AddCustomData("MULTIPACKLEVEL", m_PackageLevel)
            pnlInfor.Visible = False

        Catch FFEx As FFException
            m_oErrForm.RaiseError(FFEx, "frmMultiPackSN::StoreData", "frmMultiPackSN::StoreData")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmMultiPackSN::StoreData", "frmMultiPackSN::StoreData")
        End Try
    End Sub

    ''' <summary>
    ''' Checks the current employee for OpenBox access first. If that fails, it shows a login so
    ''' another employee can grant it. ManualEntry raises an error and returns False. A failed
    ''' challenge, or any other login result, leaves the function with its default False.
    ''' </summary>
    Private Function CheckAccess() As Boolean
        Try

            Dim oLogin As New FlexFlow.FFLogin
            Dim ChallengeResult As Boolean

            ChallengeResult = FlexFlow.EmployeeMgr.CurrentEmployee().HasAccess("Station", "Package", "OpenBox")

            If ChallengeResult = True Then
                Return True
            Else
                oLogin.ShowLogin()

                If oLogin.Result = FlexFlow.FFLogin.LoginResult.OK Then
                    ' challenge
                    ChallengeResult = oLogin.LoginEmployee.HasAccess("Station", "Package", "OpenBox")
                    If ChallengeResult = False Then
                        Exit Function
                    Else
                        Return True
                    End If

                ElseIf oLogin.Result = FlexFlow.FFLogin.LoginResult.ManualEntry Then
                    m_oErrForm.RaiseError(1000006, "", "")
                    Return False

                End If
            End If

        Catch FFEx As FFException
            m_oErrForm.RaiseError(FFEx, "frmMultiPackSN::CheckAccess", "frmMultiPackSN::CheckAccess")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmMultiPackSN::CheckAccess", "frmMultiPackSN::CheckAccess")
        End Try
    End Function

    ''' <summary>
    ''' Walks the task group from its current task and counts tasks whose QualifiedFormName matches.
    ''' It returns the upper-cased setting of the TaskLevel-th match. Example with TaskLevel 2 and
    ''' tasks [A, this form, B, this form]: the first match moves currentFrame to 2, and the second
    ''' match returns its setting.
    ''' </summary>
    Private Function GetTaskSetting(ByVal TaskLevel As Integer, ByVal QualifiedFormName As String, ByVal SettingName As String) As String
        ' the TaskLevel refer to 1,2,3... the appearance sequence of the same form names.

        Const CurrentModuleName As String = "frmMultiPackSN::GetTaskSetting"
        Try
            Dim counter, currentFrame As Long
            Dim taskGroup As FlexFlow.TaskGroup

            counter = 0
            currentFrame = 1
            ' Sets the result to "0", the string form of counter. This is what callers get when no
            ' matching task is found.
            GetTaskSetting = counter

            taskGroup = FlexFlow.ConfigurationMgr.GetTaskGroup(Nothing, 0)

            ' With no current task, one step forward gives the loop a task to start from.
            If taskGroup.GetCurrentTask Is Nothing Then
                taskGroup.GetNextTask()
            End If

            ' The loop makes one step per task in the group, calling GetNextTask after each check.
            For counter = 1 To taskGroup.TaskCount
                If taskGroup.GetCurrentTask().QualifiedFormName = QualifiedFormName Then
                    If currentFrame = TaskLevel Then
                        Return UCase(taskGroup.GetCurrentTask.GetSetting(SettingName))
                    Else
                        currentFrame = currentFrame + 1
                    End If
                End If
                taskGroup.GetNextTask()
            Next

        Catch FFEx As FFException
            m_oErrForm.RaiseError(FFEx, CurrentModuleName, "frmMultiPackSN::GetTaskSetting")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, CurrentModuleName, "frmMultiPackSN::GetTaskSetting")
        End Try
    End Function

    ''' <summary>
    ''' Same walk as GetTaskSetting, but returns the setting collection unchanged, and Nothing when
    ''' no task matches. It has no declared type, so it returns Object.
    ''' </summary>
    Private Function GetTaskSettingCol(ByVal TaskLevel As Integer, ByVal QualifiedFormName As String, ByVal SettingName As String)
        ' the TaskLevel refer to 1,2,3... the appearance sequence of the same form names.
        Const CurrentModuleName As String = "frmMultiPackSN::GetTaskSettingCol"
        Try
            Dim counter, currentFrame As Long
            Dim taskGroup As FlexFlow.TaskGroup

            counter = 0
            currentFrame = 1

            taskGroup = FlexFlow.ConfigurationMgr.GetTaskGroup(Nothing, 0)

            If taskGroup.GetCurrentTask Is Nothing Then
                taskGroup.GetNextTask()
            End If

            For counter = 1 To taskGroup.TaskCount
                If taskGroup.GetCurrentTask().QualifiedFormName = QualifiedFormName Then
                    If currentFrame = TaskLevel Then
                        Return taskGroup.GetCurrentTask.GetSettingCollection(SettingName)
                    Else
                        currentFrame = currentFrame + 1
                    End If
                End If
                taskGroup.GetNextTask()
            Next

        Catch FFEx As FFException
            m_oErrForm.RaiseError(FFEx, CurrentModuleName, "frmMultiPackSN::GetTaskSettingCol")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, CurrentModuleName, "frmMultiPackSN::GetTaskSettingCol")
        End Try
    End Function

    ''' <summary>
    ''' True only when the package's station is on the same line as the current station. A different
    ''' line raises error 1000017 and returns the default False. A Nothing package returns False
    ''' without an error. Callers clear the input box on False.
    ''' </summary>
    Private Function CheckLine(ByVal package As FlexFlow.Package) As Boolean
        If Not package Is Nothing Then
            If package.Station.Line.ID = FlexFlow.StationMgr.CurrentStation.Line.ID Then
                Return True
            Else
                m_oErrForm.RaiseError(1000017, "", "")
            End If
        End If

    End Function


    ''' <summary>
    ''' Clears per-show state so a package or level left from the previous show is not reused.
    ''' ShowSubForm calls it first.
    ''' </summary>
    Private Sub DisposeObject()
        Try

            m_PackageSN = ""
            m_PackageSNPattern = ""
            m_CommandPrompt = ""
            m_PackedInforCol = New Collection
            m_PackageLevel = 1
            m_Package = Nothing


        Catch FFEx As FFException
            m_oErrForm.RaiseError(FFEx, "frmMultiPackSN::DisposeObject", "DisposeObject")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmMultiPackSN::DisposeObject", "DisposeObject")
        End Try
    End Sub

    ''' <summary>
    ''' Builds an info panel and sets the RESETPACKINFO flag. It fills the panel from the current
    ''' task's settings, then from the first later task that uses this form again. If no later task
    ''' matches, vtask is left as the last task the loop visited.
    ''' </summary>
    Private Sub ShowPackInfoPanel(ByVal parentPack As FlexFlow.Package)
        Try
            Dim infoPanel As New System.Windows.Forms.Panel
            Dim pack As New clsPackage
            Dim taskGroup As FlexFlow.TaskGroup
            Dim vtask As FlexFlow.Task
            Dim iCount As Integer

            DisplayInforPanel(infoPanel)

            FlexFlow.UtilityMgr.AddCustomData("RESETPACKINFO", True)
            'display header
            pack.CurrentPackage = parentPack
            pack.GetTaskSetting(Task)
            pack.ShowInfoPanel(infoPanel, Me)
            taskGroup = Task.TaskGroup
            ' display panel info for current form.
            For iCount = Task.Order + 1 To taskGroup.TaskCount
                vtask = taskGroup.Tasks.Item(iCount)
                If vtask.QualifiedFormName = M_MULTIPACKNAME Then
                    Exit For
                End If
            Next
            pack.GetTaskSetting(vtask)
            pack.ShowInfoPanel(infoPanel, Me)
            ' Runs after both ShowInfoPanel calls so the layout reflects the added panel content.
            ResetParentlayout()
        Catch FFEx As FFException
            m_oErrForm.RaiseError(FFEx, "frmMultiPackSN::ShowPackInfoPanel", "frmMultiPackSN::ShowPackInfoPanel")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmMultiPackSN::ShowPackInfoPanel", "frmMultiPackSN::ShowPackInfoPanel")
        End Try
    End Sub
#End Region


    Private Sub frmMultiPackSN_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus
        ' Restores focus to the serial box only when nothing on the form has focus and the box can
        ' accept input.
        If Me.ActiveControl Is Nothing Then
            If cboPackageSN.Visible And cboPackageSN.Enabled Then
                cboPackageSN.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the form to its first stage. It restores the open-box caption, empties both combo
    ''' boxes' entry state and the Packages collection, and removes all custom data, including
    ''' stored level entries and flags. It then reloads the default task group.
    ''' </summary>
    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        Try
            pnlInfor.Visible = False
            cboPalletSN.DropDownStyle = ComboBoxStyle.Simple
            cmdOpenBox.Text = FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200130)
            cboPackageSN.BringToFront()
            cboPackageSN.Items.Clear()
            cboPackageSN.Text = ""
            cboPackageSN.Focus()
            cboPackageSN.DropDownStyle = ComboBoxStyle.Simple
            Packages = New FlexFlow.PackageCollection
            FlexFlow.UtilityMgr.RemoveAllCustomData()
            ReloadDefaultTaskGroup()
        Catch FFEx As FFException
            m_oErrForm.RaiseError(FFEx, "frmMultiPackSN::cmdReset", "frmMultiPackSN::cmdReset")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmMultiPackSN::cmdReset", "frmMultiPackSN::cmdReset")
        End Try
    End Sub

    Private Sub cboPackageSN_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboPackageSN.KeyPress
        Try
            ' Only Enter with non-empty text acts; other keys fall through to normal typing.
            If KeyAscii(e) = Keys.Enter Then
                If cboPackageSN.Text <> "" Then
                    m_PackageSN = Trim(UCase(cboPackageSN.Text))
                    ' An empty list means free entry, checked against patterns. When the list has
                    ' items, the pattern check is skipped and SearchComboBox decides.
                    If (cboPackageSN.Items.Count = 0) Then
                        If CheckPattern(0) Then
                            ' In free-entry mode a serial that already exists is always rejected.
                            ' A closed one raises 1000045 and an open one raises 1000053; both
                            ' clear the box. Only new serials go on.
                            m_Package = FlexFlow.PackageMgr.GetPackage(m_PackageSN)
                            If Not (m_Package Is Nothing) Then
                                If CBool(FlexFlow.ConfigurationMgr.GetStationConfigSetting("CHECKLINE")) AndAlso Not (CheckLine(m_Package)) Then
                                    cboPackageSN.Text = ""
                                    cboPackageSN.Focus()
                                    Exit Sub
                                End If
                                If UCase(m_Package.Status.Description) = "CLOSED" Or UCase(m_Package.Status.Description) = "FORCECLOSED" Then
                                    m_oErrForm.RaiseError(1000045, m_PackageSN, "")
                                    cboPackageSN.Text = ""
                                    cboPackageSN.Focus()

                                Else
                                    m_oErrForm.RaiseError(1000053, m_PackageSN, "")
                                    cboPackageSN.Text = ""
                                    cboPackageSN.Focus()
                                End If

                            Else
                                ' The level is read again here with an explicit fallback.
                                ' PACKAGELEVEL "3" creates the package with detail "3"; a blank
                                ' setting creates it at level 1.
                                If IsNumeric(Task.GetSetting("PACKAGELEVEL")) Then
                                    m_PackageLevel = Task.GetSetting("PACKAGELEVEL")
                                Else
                                    m_PackageLevel = 1
                                End If

                                Dim builder As New FlexFlow.XMLDetailBuilder

                                builder.Add("PACKAGELEVEL", CStr(m_PackageLevel))
                                FlexFlow.PackageMgr.CreatePackage(m_PackageSN, builder)
                                ' Fetched again after creation so m_Package holds the stored
                                ' record that StoreData saves.
                                m_Package = FlexFlow.PackageMgr.GetPackage(m_PackageSN)
                                StoreData()
                                CloseSubForm()
                            End If
                        Else
                            m_oErrForm.RaiseError(1000038, m_PackageSN, "")
                            cboPackageSN.Text = ""
                            cboPackageSN.Focus()
                        End If
                    ElseIf Not SearchComboBox(cboPackageSN, m_PackageSN) Then
                        m_oErrForm.RaiseError(1000042, m_PackageSN, "")
                        cboPackageSN.Text = ""
                        cboPackageSN.Focus()
                    Else
                        ' A serial confirmed against the list is fetched, stored and accepted
                        ' without the pattern or status checks above.
                        m_Package = FlexFlow.PackageMgr.GetPackage(m_PackageSN)
                        StoreData()
                        CloseSubForm()
                    End If

                End If

            End If

        Catch FFEx As FFException
            m_oErrForm.RaiseError(FFEx, "frmMultiPackSN::cboPackageSN_KeyPress", "frmMultiPackSN::cboPackageSN_KeyPress")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmMultiPackSN::cboPackageSN_KeyPress", "frmMultiPackSN::cboPackageSN_KeyPress")
        End Try
    End Sub
    ''' <summary>
    ''' Two-stage button keyed on its caption. The first stage runs the access check, sets the level
    ''' from the second task, fills cboPalletSN with open packages of that level and switches the
    ''' caption. The second stage takes the chosen parent, stores its first open child and the
    ''' parent, and closes.
    ''' </summary>
    Private Sub cmdOpenBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpenBox.Click
        Try


            Dim openPackages As FlexFlow.PackageCollection
            Dim aPackage, childPackage As FlexFlow.Package
            Dim palletLevel As Long


            ' The pallet box comes to the front on every click. The failure paths below send it
            ' back behind the package box.
            cboPalletSN.BringToFront()
            cboPalletSN.Focus()


            ' Both sides are trimmed and upper-cased, so the stage depends only on the caption
            ' text matching the open-box label.
            If Trim(UCase(cmdOpenBox.Text)) = Trim(UCase(FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200130))) Then
                If CheckAccess() Then
                    'access passed

                    'get the package collection
                    cboPalletSN.Items.Clear()
                    ' GetTaskSetting returns "0" when no second task uses this form, and a
                    ' configured 0, a blank or a non-numeric value give the same result; all fall
                    ' back to level 2.
                    palletLevel = Val(GetTaskSetting(2, M_MULTIPACKNAME, "PACKAGELEVEL"))
                    m_PackageLevel = IIf(palletLevel = 0, 2, palletLevel)
                    SetLanguage(True)

                    ' Open packages of the resolved level only. A second task PACKAGELEVEL of 3
                    ' lists level-3 packages.
                    openPackages = FlexFlow.PackageMgr.GetAllOpenPackages(m_PackageLevel)
                    ' change the ComboBoxStyle when the count of pallet box is more than 0, else reset the combobox to simple, hide it. 
                    If openPackages.Count() > 0 Then
                        ' The drop-down style is set only when packages exist; the failure path
                        ' below turns it back to Simple.
                        cboPalletSN.DropDownStyle = ComboBoxStyle.DropDown
                    End If
                    ' With CHECKLINE on, only packages whose station is on the current line are
                    ' listed.
                    If CBool(FlexFlow.ConfigurationMgr.GetStationConfigSetting("CHECKLINE")) Then
                        For Each aPackage In openPackages
                            If aPackage.Station.Line.ID = FlexFlow.StationMgr.CurrentStation.Line.ID Then
                                cboPalletSN.Items.Add(aPackage.SerialNumber)
                            End If
                        Next
                    Else
                        For Each aPackage In openPackages
                            cboPalletSN.Items.Add(aPackage.SerialNumber)
                        Next
                    End If
                    ' An empty list after filtering raises 1000066 and returns the button and
                    ' boxes to the first stage.
                    If cboPalletSN.Items.Count > 0 Then
                        cmdOpenBox.Text = FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200037)
                    Else
                        m_oErrForm.RaiseError(1000066, "", "")
                        cmdOpenBox.Text = FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200130)
                        cboPalletSN.DropDownStyle = ComboBoxStyle.Simple
                        cboPalletSN.SendToBack()
                        cboPackageSN.BringToFront()
                        cboPackageSN.Focus()
                    End If
                    Exit Sub

                Else
                    'timeout
                    ' Access refused: the package box comes back in front, as at the first stage.
                    cboPalletSN.SendToBack()
                    cboPackageSN.BringToFront()
                    cboPackageSN.Focus()
                    Exit Sub
                End If
            Else
                ' The caption goes back to the first stage before validation, so any failed entry
                ' below still leaves the button at stage one.
                cmdOpenBox.Text = FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200130)

                If Not cboPalletSN.Text = "" Then

                    m_PackageSN = Trim(UCase(cboPalletSN.Text))
                    ' Looked up before the pattern check. A pattern failure raises 1000038 but,
                    ' unlike the other rejections, leaves the text in the box.
                    m_Package = FlexFlow.PackageMgr.GetPackage(m_PackageSN)
                    ' this is case that operator send command to the MultiPackSN
                    If CheckPattern(2) Then

                        If Not m_Package Is Nothing Then
                            If CBool(FlexFlow.ConfigurationMgr.GetStationConfigSetting("CHECKLINE")) AndAlso Not (CheckLine(m_Package)) Then
                                cboPalletSN.Text = ""
                                cboPalletSN.Focus()
                                Exit Sub
                            End If

                            ShowPackInfoPanel(m_Package)
                            openPackages = FlexFlow.PackageMgr.GetChildPackagesFromPackage(m_Package)
                            If Not openPackages Is Nothing Then
                                ' The first open child wins. It is stored under its own Stage,
                                ' then the parent is fetched again and stored under its Stage with
                                ' MULTIPACK_PALLET set. Storing the parent last makes it the
                                ' package held under "Label" and MULTIPACKLEVEL.
                                For Each childPackage In openPackages
                                    If childPackage.Status.Description.ToUpper = "OPEN" Then
                                        m_PackageLevel = childPackage.Stage
                                        m_Package = childPackage
                                        StoreData()
                                        m_Package = FlexFlow.PackageMgr.GetPackage(m_PackageSN)
                                        m_PackageLevel = m_Package.Stage

                                        FlexFlow.UtilityMgr.AddCustomData("MULTIPACK_PALLET", m_Package)
                                        StoreData()
                                        ' Disabled once a parent is chosen. The catch blocks turn
                                        ' it back on if a later step throws.
                                        cmdOpenBox.Enabled = False
                                        CloseSubForm()
                                        Exit Sub
                                    End If
                                Next
                                'for add child package in parent box.

                                m_Package = FlexFlow.PackageMgr.GetPackage(m_PackageSN)
                                m_PackageLevel = m_Package.Stage

                                FlexFlow.UtilityMgr.AddCustomData("MULTIPACK_PALLET", m_Package)
                                StoreData()

                                cmdOpenBox.Enabled = False
                                ReloadDefaultTaskGroup()

                            End If
                        Else
                            m_oErrForm.RaiseError(1000042, m_PackageSN, "")

                            cboPalletSN.Text = ""
                            cboPalletSN.Focus()
                            Exit Sub
                        End If
                    Else
                        m_oErrForm.RaiseError(1000038, m_PackageSN, "")
                        cboPalletSN.Focus()

                    End If
                Else

                    ' Empty selection at the second stage: the box goes back to Simple style and
                    ' the task group is reloaded.
                    cboPalletSN.DropDownStyle = ComboBoxStyle.Simple
                    ReloadDefaultTaskGroup()

                End If

            End If

        Catch FFEx As FFException
            ' Re-enabled here because the success path may have disabled the button before the
            ' exception.
            cmdOpenBox.Enabled = True
            m_oErrForm.RaiseError(FFEx, "frmMultiPackSN::cmdOpenBox_Click", "frmMultiPackSN::cmdOpenBox_Click")
        Catch ex As Exception
            cmdOpenBox.Enabled = True
            m_oErrForm.RaiseError(ex, "frmMultiPackSN::cmdOpenBox_Click", "frmMultiPackSN::cmdOpenBox_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Enter in the pallet box repeats the second open-box stage. It stores the first open child
    ''' and then the parent, or the parent alone when no child is open. It sets no MULTIPACK_PALLET
    ''' entry, shows no info panel and leaves the button as it is.
    ''' </summary>
    Private Sub cboPalletSN_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboPalletSN.KeyPress
        Try
            If KeyAscii(e) = Keys.Enter Then
                m_PackageSN = Trim(UCase(cboPalletSN.Text))
                m_Package = FlexFlow.PackageMgr.GetPackage(m_PackageSN)
                ' Uses the second task's patterns, as in the open-box path.
                If CheckPattern(2) Then
                    If Not m_Package Is Nothing Then
                        If CBool(FlexFlow.ConfigurationMgr.GetStationConfigSetting("CHECKLINE")) AndAlso Not (CheckLine(m_Package)) Then
                            cboPalletSN.Text = ""
                            cboPalletSN.Focus()
                            Exit Sub
                        End If
                        Dim childPackages As FlexFlow.PackageCollection
                        Dim childPackage As FlexFlow.Package
                        childPackages = FlexFlow.PackageMgr.GetChildPackagesFromPackage(m_Package)
                        If Not childPackages Is Nothing Then
                            For Each childPackage In childPackages
                                If childPackage.Status.Description.ToUpper = "OPEN" Then
                                    ' The child is stored under its own Stage before the parent is
                                    ' stored under the parent's Stage, so both level keys are
                                    ' filled.
                                    m_PackageLevel = childPackage.Stage

                                    m_Package = childPackage
                                    StoreData()
                                    m_Package = FlexFlow.PackageMgr.GetPackage(m_PackageSN)
                                    m_PackageLevel = m_Package.Stage


                                    StoreData()
                                    CloseSubForm()
                                    Exit Sub
                                End If
                            Next
                            ' add child package in the parent pallet package
                            m_Package = FlexFlow.PackageMgr.GetPackage(m_PackageSN)
                            m_PackageLevel = m_Package.Stage

                            StoreData()
                            ReloadDefaultTaskGroup()
                            Exit Sub
                        End If

                    Else
                        m_oErrForm.RaiseError(1000042, m_PackageSN, "")
                        cboPalletSN.Text = ""
                        cboPalletSN.Focus()
                    End If

                Else
                    m_oErrForm.RaiseError(1000038, m_PackageSN, "")
                    cboPalletSN.Focus()

                End If
            End If

        Catch FFEx As FFException
            m_oErrForm.RaiseError(FFEx, "frmMultiPackSN::cboPalletSN_KeyPress", "frmMultiPackSN::cboPalletSN_KeyPress")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmMultiPackSN::cboPalletSN_KeyPress", "frmMultiPackSN::cboPalletSN_KeyPress")
        End Try
    End Sub


    ''' <summary>
    ''' Shows details of the selected parent and makes it m_Package, so the close-box button then
    ''' acts on this selection. The text is used as shown, without trimming or upper-casing.
    ''' </summary>
    Private Sub cboPalletSN_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPalletSN.SelectedIndexChanged
        Try
            If Not cboPalletSN.Text = "" Then
                    Dim associatedUnitCol As FlexFlow.UnitCollection
                    Dim underUnit As FlexFlow.Unit
                    Dim underPackage As FlexFlow.Package
                    Dim underPackageCol As FlexFlow.PackageCollection

                    m_Package = FlexFlow.PackageMgr.GetPackage(cboPalletSN.Text)
                    cmdPackedUnit.BackColor = Color.CornflowerBlue
                    lsbPackedUnit.Items.Clear()
                    pnlInfor.Visible = True
                    ' Label text, four spaces, then the package's current count.
                    lblPackedQty.Text = FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200127) & Space(4) & m_Package.CurrentCount
                    ' At level 1 the list shows the package's unit serials; at other levels it
                    ' shows its child package serials.
                    If m_PackageLevel = "1" Then

                        associatedUnitCol = FlexFlow.PackageMgr.GetChildUnitsFromPackage(m_Package)

                        For Each underUnit In associatedUnitCol
                            lsbPackedUnit.Items.Add(underUnit.SerialNumber)
                        Next

                    Else
                        associatedUnitCol = FlexFlow.PackageMgr.GetChildUnitsFromPackage(m_Package)
                        underPackageCol = FlexFlow.PackageMgr.GetChildPackagesFromPackage(m_Package)

                        For Each underPackage In underPackageCol
                            lsbPackedUnit.Items.Add(underPackage.SerialNumber)
                        Next

                    End If

                End If


        Catch FFEx As FFException
            m_oErrForm.RaiseError(FFEx, "frmMultiPackSN::cboPalletSN_SelectedIndexChanged", "frmMultiPackSN::cboPalletSN_SelectedIndexChanged")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmMultiPackSN::cboPalletSN_SelectedIndexChanged", "frmMultiPackSN::cboPalletSN_SelectedIndexChanged")
        End Try


    End Sub

    ''' <summary>
    ''' Force-closes the package in m_Package and reloads the task group. On the next ShowSubForm,
    ''' GetPackageSN sees FORCECLOSED for a stored package and drops it, so a new serial is asked
    ''' for.
    ''' </summary>
    Private Sub cmdCloseBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCloseBox.Click
        Try
            FlexFlow.PackageMgr.UpdatePackageStatus(m_Package, "FORCECLOSED")
            ReloadDefaultTaskGroup()
        Catch FFEx As FFException
            m_oErrForm.RaiseError(FFEx, "frmMultiPackSN::cmdCloseBox_Click", "frmMultiPackSN::cmdCloseBox_Click")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmMultiPackSN::cmdCloseBox_Click", "frmMultiPackSN::cmdCloseBox_Click")
        End Try
    End Sub


End Class

End Namespace
