' Lets a packing station get the package it fills at one nesting level. It can reuse a package
' already recorded in UtilityMgr custom data, generate a new serial number and create a package
' for it, or reopen an open pallet together with its open child box. ShowSubForm drives the flow:
' DisposeObject clears the fields, then GetGlobalSetting loads the task settings.
' GetGeneratedPackageSN then decides whether a usable package exists, and the form either closes
' at once, generates automatically, or waits for a button. Each path that settles on a package
' ends in StoreData, which publishes it under the level number and under keys such as
' "PACKLEVEL<level>", "Label" and "MULTIPACKLEVEL"; GetGeneratedPackageSN reads the level entry
' back on a later showing.
Imports FlexFlow.ffLabel
Imports FlexFlow.ffCommunication
Imports FFSystem
Imports FFComboBox

Namespace Input
Public Class frmMultiPackGenSN

    ''' <summary>
    ''' Error form from the shared loader. Every catch block and every validation failure reports
    ''' through it, either with an exception and a location text or with a numeric message code.
    ''' </summary>
    Private m_oErrForm As FlexFlow.ffInterfaces.IFFErrorMessageForm
    Private m_objUnit As FlexFlow.Unit
    Private m_UnitSN As String
    Private m_SNFormat As String
    Private m_GeneratedSN As String
    ''' <summary>
    ''' Nesting level of the package being handled; 0 means no package is created and only a serial
    ''' number is generated. Although it is an Integer, it is compared with strings such as "0" and
    ''' "1" elsewhere, which VB converts implicitly. It is also used directly as the custom data key
    ''' for the stored package of that level.
    ''' </summary>
    Private m_PackageLevel As Integer = 0
    Private m_Package As FlexFlow.Package
    Private m_PackageSN As String
    ''' <summary>
    ''' Upper-cased REUSESN setting, defaulted to "FALSE". Only the exact text "TRUE" makes the
    ''' catch blocks hand a taken serial number back for reuse.
    ''' </summary>
    Private m_ReuseSN As String
    ''' <summary>
    ''' Upper-cased REUSESNBYSTATION setting, passed unchanged to GetNewSerialNumber.
    ''' </summary>
    Private m_ReUseSNByStation As String
    ''' <summary>
    ''' Set from the AUTOGENERATESN setting. When True, ShowSubForm generates or resolves the
    ''' package without waiting for a click.
    ''' </summary>
    Private m_AutoGenerateSN As Boolean = False
    Public Sub New()
        m_oErrForm = ErrorMessage_Form.ErrorMessageFormLoader.GetErrorMessageForm
        Me.InitializeComponent()
    End Sub
    ''' <summary>
    ''' Not wired with Handles. ShowSubForm calls it with Nothing arguments each time the form is
    ''' shown manually, so it has to tolerate repeated calls.
    ''' </summary>
    Private Sub frmMultiPackGenSN_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' Removing before adding keeps exactly one KeyUp and one Leave subscription however
            ' often this runs. A plain AddHandler would attach the auto-complete handlers again on
            ' each showing and run them several times per event.
            RemoveHandler cboPackageSN.KeyUp, AddressOf AutoCompleteCombo_KeyUp
            AddHandler cboPackageSN.KeyUp, AddressOf AutoCompleteCombo_KeyUp
            RemoveHandler cboPackageSN.Leave, AddressOf AutoCompleteCombo_Leave
            AddHandler cboPackageSN.Leave, AddressOf AutoCompleteCombo_Leave

            SetLanguage()
            cmdGenSN.BackColor = Color.White
            cmdGenSN.ForeColor = Color.SteelBlue

            Me.cmdGenSN.Focus()

            ' The Integer level is compared with a string here. Levels 1 and 2 get their own
            ' header text, and any other level hides the header.
            If (m_PackageLevel = "1") Then
                lblHeader.Visible = True
                lblHeader.Text = FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200126)
            ElseIf (m_PackageLevel = "2") Then
                lblHeader.Visible = True
                lblHeader.Text = FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200216)
            Else
                lblHeader.Visible = False
            End If
        Catch oFFEx As FFSystem.FFException
            m_oErrForm.RaiseError(oFFEx, "frmMultiPackGenSN::Load", "frmMultiPackGenSN::Load")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmMultiPackGenSN::Load", "frmMultiPackGenSN::Load")
        End Try
    End Sub
    ''' <summary>
    ''' Only the generate button's caption is localized, from label code 1200129.
    ''' </summary>
    Private Sub SetLanguage()
        Try
            With Me
                .cmdGenSN.Text = FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200129)
            End With
        Catch oFFEx As FFSystem.FFException
            m_oErrForm.RaiseError(oFFEx, "frmMultiPackGenSN::SetLanguage", "frmMultiPackGenSN::SetLanguage")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmMultiPackGenSN::SetLanguage", "frmMultiPackGenSN::SetLanguage")
        End Try
    End Sub
    Private Sub GetGlobalSetting()
        Try
            ' The reuse flags are upper-cased so later tests against "TRUE" ignore the case of the
            ' stored setting.
            Me.m_ReuseSN = UCase(Me.Task.GetSetting("REUSESN"))
            Me.m_ReUseSNByStation = UCase(Me.Task.GetSetting("REUSESNBYSTATION"))
            Me.m_SNFormat = Me.Task.GetSetting("SNFORMAT")
            ' A numeric PACKAGELEVEL is converted to the Integer field; anything else, including
            ' an empty setting, gives level 1. For example "2" gives 2 and "" gives 1, so level 0
            ' is reached only when the setting itself is numeric zero.
            If IsNumeric(Me.Task.GetSetting("PACKAGELEVEL")) Then Me.m_PackageLevel = UCase(Me.Task.GetSetting("PACKAGELEVEL")) Else Me.m_PackageLevel = 1
            ' An empty setting keeps the False default. Any other text is converted to Boolean
            ' implicitly, and text that cannot convert raises an exception that the catch below
            ' reports.
            If Me.Task.GetSetting("AUTOGENERATESN") <> "" Then Me.m_AutoGenerateSN = Me.Task.GetSetting("AUTOGENERATESN")
            ' Empty reuse settings become "FALSE", so these fields are never empty when they are
            ' compared or passed on.
            If m_ReuseSN = "" Then m_ReuseSN = "FALSE"
            If m_ReUseSNByStation = "" Then m_ReUseSNByStation = "FALSE"

        Catch oFFEx As FFSystem.FFException
            m_oErrForm.RaiseError(oFFEx, "frmMultiPackGenSN::GetGlobalSetting", "frmMultiPackGenSN::GetGlobalSetting")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmMultiPackGenSN::GetGlobalSetting", "frmMultiPackGenSN::GetGlobalSetting")
        End Try
    End Sub
    ''' <summary>
    ''' Returns the character code of the key. cboPalletSN_KeyPress compares it with Keys.Enter.
    ''' </summary>
    Public Function KeyAscii(ByVal UserKeyArgument As System.Windows.Forms.KeyPressEventArgs) As Short
        Return Asc(UserKeyArgument.KeyChar)
    End Function
    ''' <summary>
    ''' Runs each time the task shows this form. DisposeObject must come before GetGlobalSetting
    ''' because it zeroes the fields that GetGlobalSetting fills, and both must finish before the
    ''' level is tested.
    ''' </summary>
    Public Overrides Sub ShowSubForm()
        Try
            DisposeObject()
            GetGlobalSetting()
            Me.lblHeader.Visible = False

            ' Level 0 skips all package handling and just shows the form. At other levels the And
            ' in the next test does not short-circuit, so GetGeneratedPackageSN always runs and
            ' can drop a closed package from custom data even when an open-box request is pending.
            ' The form closes at once only when a usable package exists and no "OPENBOXPACKAGE"
            ' entry is waiting.
            If (Me.m_PackageLevel <> "0") Then
                'Check to GetGeneratedPackageSN
                If (GetGeneratedPackageSN() And FlexFlow.UtilityMgr.GetCustomData("OPENBOXPACKAGE") Is Nothing) Then
                    Me.CloseSubForm()
                    Return
                End If
                pnlGenSN.Visible = True
                pnlGenSN.BringToFront()

                'Auto generate SN is active
                If m_AutoGenerateSN Then
                    ' The flag goes into custom data before either branch runs, so it is already
                    ' present while cmdGenSN_Click or SetOpenBoxPackageInfo stores the package.
                    FlexFlow.UtilityMgr.AddCustomData("AUTOGENERATESN", True)

                    If FlexFlow.UtilityMgr.GetCustomData("OPENBOXPACKAGE") Is Nothing Then
                        ' Auto mode generates at once instead of waiting for a click.
                        cmdGenSN_Click(Nothing, Nothing)
                    Else
                        ' A pending open-box request takes priority over generating.
                        ' SetOpenBoxPackageInfo resolves the child package and closes the form
                        ' itself.
                        SetOpenBoxPackageInfo()
                        Exit Sub
                    End If

                    ' Both automatic branches end here without calling MyBase.ShowSubForm or the
                    ' load routine.
                    Exit Sub
                End If

                ' Manual mode shows the form and runs the load routine, so the header and button
                ' caption match the level.
                MyBase.ShowSubForm()
                frmMultiPackGenSN_Load(Nothing, Nothing)
            Else
                MyBase.ShowSubForm()
                frmMultiPackGenSN_Load(Nothing, Nothing)
            End If

        Catch oFFEx As FFSystem.FFException
            m_oErrForm.RaiseError(oFFEx, "frmMultiPackGenSN::ShowSubForm", "frmMultiPackGenSN::ShowSubForm")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmMultiPackGenSN::ShowSubForm", "frmMultiPackGenSN::ShowSubForm")
        End Try
    End Sub
    ''' <summary>
    ''' Takes a new serial number from FlexFlowMgr, records it on the task as both
    ''' GeneratedSerialNumber and SerialNumber, and returns its text. On an exception it reports the
    ''' error and returns an empty result, which the callers treat as failure.
    ''' </summary>
    Private Function GetNewSN() As String
        Dim newSN As String
        Dim SerialNumberObj As FlexFlow.SerialNumber
        Dim detailinfo As FlexFlow.XMLDetailBuilder
        Dim SNSetting As FlexFlow.SettingsCollection.Setting
        Dim objPart As FlexFlow.Part
        Dim objProdOrder As FlexFlow.ProductionOrder
        Try
            detailinfo = New FlexFlow.XMLDetailBuilder
            Dim CustomSNNameSetting As New FlexFlow.SettingsCollection
            Dim CustomSNValueSetting As New FlexFlow.SettingsCollection
            Dim settingValue As FlexFlow.SettingsCollection.Setting
            newSN = ""
            objProdOrder = Me.ProductionOrder
            objPart = Me.Part

            If Not detailinfo Is Nothing Then
                'Check custom SN
                CustomSNNameSetting = Me.Task.GetSettingCollection("CUSTOMSNSETTINGNAME")
                CustomSNValueSetting = Me.Task.GetSettingCollection("CUSTOMSNSETTINGVALUE")

                ' Each custom name is paired only with the first entry of CUSTOMSNSETTINGVALUE,
                ' because the inner loop exits after one pass. With names A and B and values X and
                ' Y, the builder receives A=X and B=X. An empty value collection adds nothing.
                For Each SNSetting In CustomSNNameSetting
                    For Each settingValue In CustomSNValueSetting 'for each setting name - grab the first value
                        detailinfo.Add(SNSetting.Value, settingValue.Value)
                        Exit For
                    Next
                Next
            End If

            ' The production order takes precedence over the part. When neither is set, both are
            ' passed as Nothing and only the format, the reuse-by-station flag and the detail
            ' builder guide the generator.
            If Not objProdOrder Is Nothing Then
                SerialNumberObj = FlexFlow.FlexFlowMgr.GetNewSerialNumber(Me.m_SNFormat, Me.m_ReUseSNByStation, Nothing, objProdOrder, detailinfo)
            ElseIf Not objPart Is Nothing Then
                SerialNumberObj = FlexFlow.FlexFlowMgr.GetNewSerialNumber(Me.m_SNFormat, Me.m_ReUseSNByStation, objPart, Nothing, detailinfo)
            ElseIf objProdOrder Is Nothing And objPart Is Nothing Then
                SerialNumberObj = FlexFlow.FlexFlowMgr.GetNewSerialNumber(Me.m_SNFormat, Me.m_ReUseSNByStation, Nothing, Nothing, detailinfo)
            End If

            newSN = SerialNumberObj.SerialNumber
            ' The number is stored on the task before returning so that the callers' catch blocks
            ' can hand this same number back through ReuseSerialNumber.
            Me.GeneratedSerialNumber = SerialNumberObj.SerialNumber
            Me.SerialNumber = SerialNumberObj

        Catch oFFEx As FFSystem.FFException
            m_oErrForm.RaiseError(oFFEx, "frmMultiPackGenSN::GetNewSN", "frmMultiPackGenSN::GetNewSN")
            ' Only a system exception also reloads the default task group; a general exception is
            ' just reported.
            Me.ReloadDefaultTaskGroup()
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmMultiPackGenSN::GetNewSN", "frmMultiPackGenSN::GetNewSN")
        End Try
        Return newSN
    End Function
    ''' <summary>
    ''' Returns True when this level already has a usable package. That is either an open package
    ''' object stored under the level key or, failing that, a serial number stored under "PackLevel"
    ''' plus the level. A closed or force-closed package is removed and gives False, so a new one is
    ''' generated. An exception is reported and the function falls through to its default False.
    ''' </summary>
    Private Function GetGeneratedPackageSN() As Boolean
        Try
            ' Cleared on every call so the flag reflects only this pass. It is set to "TRUE" below
            ' only when an open stored package is reused.
            FlexFlow.UtilityMgr.RemoveCustomData("MULTIPACKCLOSEPACKAGEDETAIL")
            m_Package = FlexFlow.UtilityMgr.GetCustomData(m_PackageLevel)

            If Not m_Package Is Nothing Then
                ' Refresh comes first so the status test sees the current status rather than the
                ' one held when the package was stored. This is how a FORCECLOSED status set by
                ' cmdCloseBox_Click is noticed on the next showing.
                m_Package.Refresh()
                If UCase(m_Package.Status.Description) = "CLOSED" Or UCase(m_Package.Status.Description) = "FORCECLOSED" Then
                    FlexFlow.UtilityMgr.RemoveCustomData(m_PackageLevel)
                    Return False
                Else
                    FlexFlow.UtilityMgr.AddCustomData("MULTIPACKCLOSEPACKAGEDETAIL", "TRUE")
                    Return True
                End If
            End If

            ' Reached only when no package object is stored for the level; a stored serial number
            ' alone counts as an existing package.
            m_PackageSN = FlexFlow.UtilityMgr.GetCustomData("PackLevel" & m_PackageLevel)
            If m_PackageSN Is Nothing Then
                Return False
            Else
                Return True
            End If


        Catch oFFEx As FFSystem.FFException
            m_oErrForm.RaiseError(oFFEx, "frmMultiPackGenSN::GetGeneratedPackageSN", "frmMultiPackGenSN::GetGeneratedPackageSN")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmMultiPackGenSN::GetGeneratedPackageSN", "frmMultiPackGenSN::GetGeneratedPackageSN")
        End Try
    End Function
    ''' <summary>
    ''' Publishes m_Package and m_GeneratedSN for the level in m_PackageLevel, so those three fields
    ''' must be set together before each call. Entries keyed by level accumulate, but "Label" and
    ''' "MULTIPACKLEVEL" are overwritten. Storing a child at stage 1 and then its pallet at stage 2
    ''' leaves keys 1 and 2 both in place, with "Label" holding the pallet and "MULTIPACKLEVEL"
    ''' holding 2.
    ''' </summary>
    Private Sub StoreData()
        Try
            Me.Packages.Add(m_Package)

            ' GetGeneratedPackageSN reads this entry back by the same level key on the next
            ' showing.
            FlexFlow.UtilityMgr.AddCustomData(Me.m_PackageLevel, Me.m_Package)
            FlexFlow.UtilityMgr.AddCustomData("PACKLEVEL" & m_PackageLevel, m_GeneratedSN)
            FlexFlow.UtilityMgr.AddCustomData("Label", Me.m_Package)
            'Package level
            FlexFlow.UtilityMgr.AddCustomData("MULTIPACKLEVEL", m_PackageLevel)
            Me.pnlInfor.Visible = False

        Catch oFFEx As FFSystem.FFException
            m_oErrForm.RaiseError(oFFEx, "frmMultiPackGenSN::StoreData", "frmMultiPackGenSN::StoreData")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmMultiPackGenSN::StoreData", "frmMultiPackGenSN::StoreData")
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when the current employee, or an employee who logs in through the dialog, holds
    ''' the given right. A successful login without the right returns the default False with no
    ''' message, and a cancelled login raises message 1000006 and returns False. An exception is
    ''' reported and also yields False.
    ''' </summary>
    Private Function CheckAccess(ByVal AppType As String, ByVal AppSection As String, ByVal AppOperation As String) As Boolean
        Try
            Dim HasAccess As Boolean
            Dim loginForm As FlexFlow.FFLogin = New FlexFlow.FFLogin()
            HasAccess = FlexFlow.EmployeeMgr.CurrentEmployee.HasAccess(AppType, AppSection, AppOperation)

            If HasAccess = True Then
                Return True
            End If

            ' The login dialog appears only when the current employee lacks the right, so a user
            ' who already has it is never prompted.
            loginForm.ShowLogin()

            If loginForm.Result = FlexFlow.FFLogin.LoginResult.Success Then
                HasAccess = loginForm.LoginEmployee.HasAccess(AppType, AppSection, AppOperation)

                If HasAccess = True Then

                    Return True

                Else

                    Exit Function

                End If
            ElseIf loginForm.Result = FlexFlow.FFLogin.LoginResult.Cancel Then

                m_oErrForm.RaiseError(1000006)
                Return False

            End If

        Catch oFFEx As FFSystem.FFException
            m_oErrForm.RaiseError(oFFEx, "frmMultiPackGenSN::CheckAccess", "frmMultiPackGenSN::CheckAccess")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmMultiPackGenSN::CheckAccess", "frmMultiPackGenSN::CheckAccess")
        End Try
    End Function
    ''' <summary>
    ''' Resolves a pending "OPENBOXPACKAGE" in auto mode. It takes the first open child of that root
    ''' package, or creates a new child one level below the root when none is open. It then stores
    ''' the child and then the root, and closes the form.
    ''' </summary>
    Private Sub SetOpenBoxPackageInfo()
        Dim bfound As Boolean = False
        Dim childPackageColl As FlexFlow.PackageCollection
        Try
            Dim rootPackage As FlexFlow.Package = FlexFlow.UtilityMgr.GetCustomData("OPENBOXPACKAGE")
            childPackageColl = FlexFlow.PackageMgr.GetChildPackagesFromPackage(rootPackage)

            'this call for the collection of the open package
            For Each mPackage As FlexFlow.Package In childPackageColl
                ' Only the first child whose status reads OPEN is used; any later open children
                ' are ignored.
                If mPackage.Status.Description.ToUpper = "OPEN" Then
                    m_Package = mPackage
                    m_GeneratedSN = mPackage.SerialNumber
                    m_PackageLevel = mPackage.Stage
                    StoreData()
                    bfound = True
                    Exit For
                End If
            Next

            'If it cannot find the open package, then it will auto generate package
            If bfound = False Then
                ' If generation returns an empty result, creation is skipped and no child is
                ' stored, but the root is still stored below and the form still closes.
                m_GeneratedSN = GetNewSN()
                If m_GeneratedSN <> "" Then
                    ' The detail gives the new package the level just below the root; a root at
                    ' stage 2 yields PACKAGELEVEL "1".
                    Dim parentDetailBuilder As New FlexFlow.XMLDetailBuilder

                    'setting the parent
                    parentDetailBuilder.Add("PACKAGELEVEL", CStr(rootPackage.Stage - 1))
                    FlexFlow.PackageMgr.CreatePackage(m_GeneratedSN, parentDetailBuilder)

                    ' RE-Get the newly created package
                    m_Package = FlexFlow.PackageMgr.GetPackage(m_GeneratedSN)
                    ' Serial number and level are taken from the package as fetched, so StoreData
                    ' records the values the package manager holds.
                    m_GeneratedSN = m_Package.SerialNumber
                    m_PackageLevel = m_Package.Stage
                    StoreData()

                End If
            End If

            'this call for the collection of the close package
            m_Package = rootPackage
            ' The root is stored last so "Label" and "MULTIPACKLEVEL" end up pointing at it, while
            ' the child stays available under its own level key.
            m_GeneratedSN = rootPackage.SerialNumber
            m_PackageLevel = rootPackage.Stage
            StoreData()
            FlexFlow.UtilityMgr.AddCustomData("MULTIPACK_PALLET", m_Package)
            ' Removing the request means the next ShowSubForm does not take the open-box path
            ' again.
            FlexFlow.UtilityMgr.RemoveCustomData("OPENBOXPACKAGE")
            Me.CloseSubForm()

        Catch oFFEx As FFSystem.FFException
            ' The taken serial number goes back for reuse only when REUSESN is exactly "TRUE".
            ' SerialNumber is cleared either way, so a later failure finds nothing to hand back a
            ' second time.
            If Not (Me.SerialNumber Is Nothing) And m_ReuseSN = "TRUE" Then
                Me.SerialNumber.ReuseSerialNumber()
                Me.SerialNumber = Nothing
            Else
                Me.SerialNumber = Nothing
            End If
            m_oErrForm.RaiseError(oFFEx, "frmMultiPackGenSN::cmdGenSN_Click", "frmMultiPackGenSN::cmdGenSN_Click")
            Me.ReloadDefaultTaskGroup()

        Catch ex As Exception
            If Not (Me.SerialNumber Is Nothing) And m_ReuseSN = "TRUE" Then
                Me.SerialNumber.ReuseSerialNumber()
                Me.SerialNumber = Nothing
            Else
                Me.SerialNumber = Nothing
            End If
            m_oErrForm.RaiseError(ex, "frmMultiPackGenSN::cmdGenSN_Click", "frmMultiPackGenSN::cmdGenSN_Click")
            Me.ReloadDefaultTaskGroup()
        End Try

    End Sub
    ''' <summary>
    ''' Returns True when the package belongs to the same production line as the current station. A
    ''' package on another line raises message 1000017 and returns the default False. Nothing
    ''' returns False without a message.
    ''' </summary>
    Private Function CheckLine(ByVal package As FlexFlow.Package) As Boolean
        If (package Is Nothing = False) Then
            If (package.Station.Line.ID = FlexFlow.StationMgr.CurrentStation.Line.ID) Then
                Return True
            Else
                m_oErrForm.RaiseError(1000017)
            End If
        End If
    End Function
    ''' <summary>
    ''' Fills a new info panel for the given parent package, first with this task's settings and
    ''' then with those of the next task in the group that uses this same form, and finally resets
    ''' the parent layout.
    ''' </summary>
    Private Sub ShowPackInfoPanel(ByVal parentPack As FlexFlow.Package)
        Try
            Dim infoPanel As New Panel
            Dim newclsPackage As New clsPackage

            DisplayInforPanel(infoPanel)
            FlexFlow.UtilityMgr.AddCustomData("RESETPACKINFO", True)
            newclsPackage.CurrentPackage = parentPack
            ' The second GetTaskSetting call below loads the next task's settings into the same
            ' clsPackage object, and ShowInfoPanel then runs again on the same panel.
            newclsPackage.GetTaskSetting(Me.Task, True)

            newclsPackage.ShowInfoPanel(infoPanel, Me)

            Dim currentTaskGroup As FlexFlow.TaskGroup = Me.Task.TaskGroup
            Dim nextTask As FlexFlow.Task

            ' If no later task matches, the last task of the group is used. If this is the last
            ' task, the loop does not run and nextTask stays Nothing.
            For currentIndex As Integer = Me.Task.Order + 1 To currentTaskGroup.TaskCount
                nextTask = currentTaskGroup.Tasks(currentIndex)
                If nextTask.QualifiedFormName = "Input.frmMultiPackGenSN" Then
                    Exit For
                End If
            Next

            newclsPackage.GetTaskSetting(nextTask, True)
            newclsPackage.ShowInfoPanel(infoPanel, Me)

            ResetParentlayout()
        Catch oFFEx As FFSystem.FFException
            m_oErrForm.RaiseError(oFFEx, "frmMultiPackGenSN::ShowPackInfoPanel", "frmMultiPackGenSN::ShowPackInfoPanel")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmMultiPackGenSN::ShowPackInfoPanel", "frmMultiPackGenSN::ShowPackInfoPanel")
        End Try
    End Sub
    ''' <summary>
    ''' Returns every field except the error form to its declared default, so nothing from a
    ''' previous showing carries into the next. ShowSubForm calls it before reading the settings
    ''' again.
    ''' </summary>
    Private Sub DisposeObject()
        Try
            m_objUnit = Nothing
            m_UnitSN = ""
            m_SNFormat = ""
            m_GeneratedSN = ""
            m_PackageLevel = 0
            m_Package = Nothing
            m_PackageSN = ""
            m_ReuseSN = ""
            m_ReUseSNByStation = ""
            m_AutoGenerateSN = False

        Catch oFFEx As FFSystem.FFException
            m_oErrForm.RaiseError(oFFEx, "frmMultiPackGenSN::DisposeObject", "DisposeObject")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmMultiPackGenSN::DisposeObject", "DisposeObject")
        End Try
    End Sub
    ''' <summary>
    ''' Backs out of the open-pallet mode. It hides the pallet controls and info panel, empties the
    ''' package combo and turns it into a plain text box, shows the generate panel, and reloads the
    ''' default task group. cmdOpenOK_Click also triggers it through PerformClick when no open
    ''' pallet can be offered.
    ''' </summary>
    Private Sub cmdReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        Try
            pnlInfor.Visible = False
            cboPalletSN.Visible = False
            cboPalletSN.SendToBack()
            pnlOpenPack.Visible = False
            pnlOpenPack.SendToBack()
            Me.cboPackageSN.Items.Clear()
            Me.cboPackageSN.Text = ""
            Me.cboPackageSN.Focus()
            Me.cboPackageSN.DropDownStyle = ComboBoxStyle.Simple
            pnlGenSN.Visible = True
            pnlGenSN.BringToFront()
            Me.ReloadDefaultTaskGroup()
        Catch oFFEx As FFSystem.FFException
            m_oErrForm.RaiseError(oFFEx, "frmMultiPackGenSN::cmdReset", "frmMultiPackGenSN::cmdReset")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmMultiPackGenSN::cmdReset", "frmMultiPackGenSN::cmdReset")
        End Try
    End Sub
    ''' <summary>
    ''' Generates a serial number. When the level is not 0, it creates a package for that number at
    ''' that level, stores it and closes the form; at level 0 only the serial number is recorded
    ''' before closing. ShowSubForm also calls it directly with Nothing arguments in auto mode.
    ''' </summary>
    Private Sub cmdGenSN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGenSN.Click
        Try
            m_GeneratedSN = GetNewSN()

            If m_GeneratedSN <> "" Then
                Me.GeneratedSerialNumber = m_GeneratedSN
                If m_PackageLevel <> "0" Then
                    Dim detailinfo As New FlexFlow.XMLDetailBuilder
                    detailinfo.Add("PACKAGELEVEL", CStr(Me.m_PackageLevel))
                    ' The level travels as text in the PACKAGELEVEL detail. The package is then
                    ' fetched back by its serial number to get the object that StoreData needs.
                    FlexFlow.PackageMgr.CreatePackage(Me.m_GeneratedSN, detailinfo)

                    ' This condition holds whatever GeneratedSerialNumber contains, so once the
                    ' package exists the task's generated number and SerialNumber are cleared.
                    ' From then on the catch blocks below find SerialNumber empty and do not hand
                    ' the number back for reuse.
                    If Me.GeneratedSerialNumber Is Nothing = False Or Me.GeneratedSerialNumber = "" Then
                        Me.GeneratedSerialNumber = ""
                        Me.SerialNumber = Nothing
                    End If
                    m_Package = FlexFlow.PackageMgr.GetPackage(m_GeneratedSN)
                    StoreData()
                    FlexFlow.UtilityMgr.AddCustomData("PACKLEVEL" & m_PackageLevel, m_GeneratedSN)
                    FlexFlow.UtilityMgr.AddCustomData("Label", Me.m_Package)
                End If
                Me.CloseSubForm()
            Else
                ' If GetNewSN caught an exception, it has already reported it; message 1000012
                ' follows, and focus returns to the button for another try.
                m_oErrForm.RaiseError(1000012)
                cmdGenSN.Focus()
            End If
        Catch oFFEx As FFSystem.FFException
            ' The number is returned for reuse only if the failure came before SerialNumber was
            ' cleared above and REUSESN is "TRUE"; otherwise it is just dropped.
            If Not (Me.SerialNumber Is Nothing) And m_ReuseSN = "TRUE" Then
                Me.SerialNumber.ReuseSerialNumber()
                Me.SerialNumber = Nothing
            Else
                Me.SerialNumber = Nothing
            End If
            m_oErrForm.RaiseError(oFFEx, "frmMultiPackGenSN::cmdGenSN_Click", "frmMultiPackGenSN::cmdGenSN_Click")
            Me.ReloadDefaultTaskGroup()

        Catch ex As Exception
            If Not (Me.SerialNumber Is Nothing) And m_ReuseSN = "TRUE" Then
                Me.SerialNumber.ReuseSerialNumber()
                Me.SerialNumber = Nothing
            Else
                Me.SerialNumber = Nothing
            End If
            m_oErrForm.RaiseError(ex, "frmMultiPackGenSN::cmdGenSN_Click", "frmMultiPackGenSN::cmdGenSN_Click")
            Me.ReloadDefaultTaskGroup()
        End Try
    End Sub
    ''' <summary>
    ''' Marks the current package FORCECLOSED and reloads the task group. Nothing happens when no
    ''' package is held. On the next showing, GetGeneratedPackageSN sees the status, removes the
    ''' stored package and lets a new one be generated.
    ''' </summary>
    Private Sub cmdCloseBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCloseBox.Click
        Try
            If m_Package Is Nothing = False Then
                FlexFlow.PackageMgr.UpdatePackageStatus(m_Package, "FORCECLOSED")
                ReloadDefaultTaskGroup()
            End If
        Catch oFFEx As FFSystem.FFException
            m_oErrForm.RaiseError(oFFEx, "frmMultiPackGenSN::cmdCloseBox_Click", "frmMultiPackGenSN::cmdCloseBox_Click")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmMultiPackGenSN::cmdCloseBox_Click", "frmMultiPackGenSN::cmdCloseBox_Click")
        End Try
    End Sub
    ''' <summary>
    ''' Two-step button whose caption selects the step. With caption 1200130 it checks the OpenBox
    ''' right, lists open level-2 pallets and switches its caption to 1200037. The next click opens
    ''' the pallet entered or chosen, stores its first open child and the pallet, and closes the
    ''' form. The caption returns to 1200130 at the start of the second step, so any outcome there
    ''' leads back to step one.
    ''' </summary>
    Private Sub cmdOpenOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpenOK.Click
        Try
            Dim childPackage As FlexFlow.Package
            Dim mPackageColl As FlexFlow.PackageCollection

            ' The pallet controls are shown before the access check, which is why a refusal below
            ' hides them again.
            pnlGenSN.Visible = False
            pnlGenSN.SendToBack()
            pnlOpenPack.Visible = True
            pnlOpenPack.BringToFront()
            pnlInfor.Visible = False
            cboPalletSN.Visible = True
            cboPalletSN.BringToFront()
            cboPalletSN.Focus()

            ' The comparison ignores case and surrounding spaces in both captions.
            If Trim(UCase(Me.cmdOpenOK.Text)) = Trim(UCase(FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200130))) Then
                ' 2)check access group
                If CheckAccess() = False Then
                    ' Access refused: the generate panel comes back, so the pallet box is out of reach.
                    pnlOpenPack.Visible = False
                    pnlGenSN.Visible = True
                    pnlGenSN.BringToFront()
                    Exit Sub
                End If
                cboPalletSN.Items.Clear()
                ' Forced to 2, whatever the settings gave, so the listed entries are treated as
                ' pallets holding child packages, also in cboPalletSN_SelectedIndexChanged.
                m_PackageLevel = 2
                Dim openPackageColl As FlexFlow.PackageCollection = FlexFlow.PackageMgr.GetAllOpenPackages(m_PackageLevel)

                ' DropDown lets the user pick from the list. With no open pallets the style is
                ' left unchanged.
                If openPackageColl.Count > 0 Then cboPalletSN.DropDownStyle = ComboBoxStyle.DropDown

                ' When the station setting CHECKLINE is true, only pallets on the current
                ' station's line are offered. The count test below sees only those, so pallets
                ' that are all on other lines lead to message 1000066 as if none were open.
                If (CType(FlexFlow.ConfigurationMgr.GetStationConfigSetting("CHECKLINE"), Boolean)) Then
                    Dim openPackage As FlexFlow.Package
                    For Each openPackage In openPackageColl
                        If (openPackage.Station.Line.ID = FlexFlow.StationMgr.CurrentStation.Line.ID) Then
                            cboPalletSN.Items.Add(openPackage.SerialNumber)
                        End If
                    Next
                Else
                    For Each openPackage As FlexFlow.Package In openPackageColl
                        cboPalletSN.Items.Add(openPackage.SerialNumber)
                    Next
                End If


                If Me.cboPalletSN.Items.Count > 0 Then
                    cmdOpenOK.Text = FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200037)
                Else
                    ' With no pallet to offer, it reports 1000066, restores the step-one caption
                    ' and simple style, and runs the reset handler to return to the generate
                    ' panel.
                    m_oErrForm.RaiseError(1000066)
                    cmdOpenOK.Text = FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200130)
                    Me.cboPalletSN.DropDownStyle = ComboBoxStyle.Simple
                    Me.cmdReset.PerformClick()
                End If

                Exit Sub

            Else
                '2)check entered SN is package if so then get child 
                cmdOpenOK.Text = FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200130)
                If Me.cboPalletSN.Text <> "" Then
                    ' Entered text is trimmed and upper-cased before lookup. It is kept in
                    ' m_PackageSN so the pallet can be fetched again after m_Package has been
                    ' pointed at a child.
                    m_PackageSN = Trim(UCase(cboPalletSN.Text))
                    m_Package = FlexFlow.PackageMgr.GetPackage(m_PackageSN)

                    If Not m_Package Is Nothing Then
                        If CType(FlexFlow.ConfigurationMgr.GetStationConfigSetting("CHECKLINE"), Boolean) Then
                            If CheckLine(m_Package) = False Then
                                Me.cboPalletSN.Focus()
                                Exit Sub
                            End If
                        End If
                        ' The info panel is shown before the children are examined, so it appears
                        ' even when no open child exists.
                        ShowPackInfoPanel(m_Package)
                        mPackageColl = FlexFlow.PackageMgr.GetChildPackagesFromPackage(m_Package)
                        If mPackageColl Is Nothing = False Then
                            For Each childPackage In mPackageColl
                                If childPackage.Status.Description.ToUpper = "OPEN" Then
                                    m_PackageLevel = childPackage.Stage
                                    m_Package = childPackage
                                    ' The child is stored first and the pallet second, so the
                                    ' level keys hold both while "Label" and "MULTIPACKLEVEL" end
                                    ' on the pallet. For a child at stage 1 under a pallet at
                                    ' stage 2, MULTIPACKLEVEL ends at 2.
                                    StoreData()
                                    m_Package = FlexFlow.PackageMgr.GetPackage(m_PackageSN)
                                    m_PackageLevel = m_Package.Stage
                                    FlexFlow.UtilityMgr.AddCustomData("MULTIPACK_PALLET", m_Package)
                                    StoreData()
                                    ' Disabled once a pallet has been taken, so a further click
                                    ' cannot run step two again; the catch blocks re-enable it.
                                    cmdOpenOK.Enabled = False
                                    Me.CloseSubForm()
                                    Exit Sub
                                End If
                            Next
                            ' Without an open child, only the pallet is stored, and the task group
                            ' reloads instead of closing the form.
                            m_Package = FlexFlow.PackageMgr.GetPackage(m_PackageSN)
                            m_PackageLevel = m_Package.Stage
                            FlexFlow.UtilityMgr.AddCustomData("MULTIPACK_PALLET", m_Package)
                            StoreData()
                            cmdOpenOK.Enabled = False
                            Me.ReloadDefaultTaskGroup()
                        End If
                    Else
                        ' For an unknown serial number, message 1000042 is raised with the entered
                        ' text and the field is cleared for another entry.
                        m_oErrForm.RaiseError(1000042, m_PackageSN)
                        Me.cboPalletSN.Text = ""
                        Me.cboPalletSN.Focus()
                    End If
                Else
                    ' An empty entry only restores the simple style and reloads the default task
                    ' group.
                    Me.cboPalletSN.DropDownStyle = ComboBoxStyle.Simple
                    Me.ReloadDefaultTaskGroup()
                End If
            End If


        Catch oFFEx As FFSystem.FFException
            cmdOpenOK.Enabled = True
            m_oErrForm.RaiseError(oFFEx, "frmMultiPackGenSN::cmdOpenOK_Click", "frmMultiPackGenSN::cmdOpenOK_Click")
        Catch ex As Exception
            cmdOpenOK.Enabled = True
            m_oErrForm.RaiseError(ex, "frmMultiPackGenSN::cmdOpenOK_Click", "frmMultiPackGenSN::cmdOpenOK_Click")
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as the overload above, but for the fixed right Station/Package/OpenBox, which
    ''' cmdOpenOK_Click requires before listing pallets.
    ''' </summary>
    Private Function CheckAccess() As Boolean
        Try
            Dim HasAccess As Boolean
            Dim loginForm As FlexFlow.FFLogin = New FlexFlow.FFLogin()
            HasAccess = FlexFlow.EmployeeMgr.CurrentEmployee.HasAccess("Station", "Package", "OpenBox")

            If HasAccess = True Then
                Return True
            End If

            loginForm.ShowLogin()

            If loginForm.Result = FlexFlow.FFLogin.LoginResult.Success Then
                HasAccess = loginForm.LoginEmployee.HasAccess("Station", "Package", "OpenBox")

                If HasAccess = True Then

                    Return True

                Else

                    ' Login succeeded but the employee still lacks the right, so the function
                    ' returns the default False without a message.
                    Exit Function

                End If
            ElseIf loginForm.Result = FlexFlow.FFLogin.LoginResult.Cancel Then

                m_oErrForm.RaiseError(1000006)
                Return False

            End If

        Catch oFFEx As FFSystem.FFException
            m_oErrForm.RaiseError(oFFEx, "frmMultiPackGenSN::CheckAccess", "frmMultiPackGenSN::CheckAccess")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmMultiPackGenSN::CheckAccess", "frmMultiPackGenSN::CheckAccess")
        End Try
    End Function
    ''' <summary>
    ''' Shows what the selected pallet holds: label 1200127, four spaces and the current count (a
    ''' count of 12 shows as the label text, four spaces, "12"). Below that come its units at level
    ''' 1 or its child package serial numbers at any other level.
    ''' </summary>
    Private Sub cboPalletSN_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPalletSN.SelectedIndexChanged
        Try

            If (Me.cboPalletSN.Text <> "") Then
                ' The package is looked up by the raw text, without the trim and upper-casing used
                ' elsewhere. If nothing matches, reading CurrentCount below throws, and the catch
                ' reports it.
                m_Package = FlexFlow.PackageMgr.GetPackage(Me.cboPalletSN.Text)

                cmdPackedUnit.BackColor = Color.CornflowerBlue
                lsbPackedUnit.Items.Clear()
                pnlInfor.Visible = True
                lblPackedQty.Text = FlexFlow.ConfigurationMgr.GetLabelTextFromCode(1200127) + Space(4) + CStr(m_Package.CurrentCount)

                ' After step one of cmdOpenOK_Click the level is 2, so that path lists child
                ' packages.
                If m_PackageLevel = "1" Then

                    Dim unitsCollection As FlexFlow.UnitCollection = FlexFlow.PackageMgr.GetChildUnitsFromPackage(m_Package)
                    Dim mUnit As FlexFlow.Unit
                    For Each mUnit In unitsCollection
                        lsbPackedUnit.Items.Add(mUnit.SerialNumber)
                    Next

                Else

                    Dim unitsCollection As FlexFlow.UnitCollection = FlexFlow.PackageMgr.GetChildUnitsFromPackage(m_Package)
                    Dim mPackageColl As FlexFlow.PackageCollection = FlexFlow.PackageMgr.GetChildPackagesFromPackage(m_Package)
                    Dim mPackage As FlexFlow.Package

                    For Each mPackage In mPackageColl
                        lsbPackedUnit.Items.Add(mPackage.SerialNumber)
                    Next

                End If

            End If

        Catch oFFEx As FFSystem.FFException
            m_oErrForm.RaiseError(oFFEx, "frmMultiPackGenSN::cboPalletSN_SelectedIndexChanged", "frmMultiPackGenSN::cboPalletSN_SelectedIndexChanged")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmMultiPackGenSN::cboPalletSN_SelectedIndexChanged", "frmMultiPackGenSN::cboPalletSN_SelectedIndexChanged")
        End Try
    End Sub
    ''' <summary>
    ''' Enter opens the entered pallet the same way the second click does. This path does
    ''' not show the info panel, does not store "MULTIPACK_PALLET" and does not disable the button.
    ''' </summary>
    Private Sub cboPalletSN_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboPalletSN.KeyPress
        Try
            ' Enter produces a carriage return, character code 13, which equals the value of
            ' Keys.Enter, so only that key passes this test.
            If KeyAscii(e) = Keys.Enter Then
                m_PackageSN = Trim(UCase(cboPalletSN.Text))
                m_Package = FlexFlow.PackageMgr.GetPackage(m_PackageSN)
                If Not m_Package Is Nothing Then
                    If CType(FlexFlow.ConfigurationMgr.GetStationConfigSetting("CHECKLINE"), Boolean) Then
                        If CheckLine(m_Package) = False Then
                            Me.cboPalletSN.Focus()
                            Exit Sub
                        End If
                    End If
                    ' The first open child is stored before the pallet, so the pallet's values for
                    ' "Label" and "MULTIPACKLEVEL" win.
                    Dim mPackageColl As FlexFlow.PackageCollection = FlexFlow.PackageMgr.GetChildPackagesFromPackage(m_Package)

                    If mPackageColl Is Nothing = False Then
                        Dim package As FlexFlow.Package
                        For Each package In mPackageColl
                            If package.Status.Description.ToUpper = "OPEN" Then
                                m_PackageLevel = package.Stage
                                m_Package = package
                                StoreData()
                                m_Package = FlexFlow.PackageMgr.GetPackage(m_PackageSN)
                                m_PackageLevel = m_Package.Stage
                                StoreData()
                                Me.CloseSubForm()
                                Exit Sub
                            End If
                        Next
                        m_Package = FlexFlow.PackageMgr.GetPackage(m_PackageSN)
                        m_PackageLevel = m_Package.Stage
                        StoreData()
                        Me.ReloadDefaultTaskGroup()
                    End If
                Else
                    ' For an unknown serial number, message 1000042 is raised with the entered
                    ' text and the field is cleared for another entry.
                    m_oErrForm.RaiseError(1000042, m_PackageSN)
                    Me.cboPalletSN.Text = ""
                    Me.cboPalletSN.Focus()
                End If

            End If
        Catch oFFEx As FFSystem.FFException
            m_oErrForm.RaiseError(oFFEx, "frmMultiPackGenSN::cboPalletSN_KeyPress", "frmMultiPackGenSN::cboPalletSN_KeyPress")
        Catch ex As Exception
            m_oErrForm.RaiseError(ex, "frmMultiPackGenSN::cboPalletSN_KeyPress", "frmMultiPackGenSN::cboPalletSN_KeyPress")
        End Try
    End Sub
End Class
End Namespace
