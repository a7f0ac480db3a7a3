' Builds the packing settings from a task and the current package, then shows or refreshes an
' embedded pack-information form with them. GetTaskSetting fills m_setting, and ShowInfoPanel
' reads MULTILEVELPACK from it, so GetTaskSetting must run first. SetSettingValue can adjust
' entries in between. The form instance and the packages per stage are shared through UtilityMgr
' custom data, so the form is created once and reused on later calls.
Imports FlexFlow
Imports System.Windows.Forms
Imports BaseForm
Imports FFSystem
Imports Packout


Namespace Input
Public Class clsPackage
    ''' <summary>
    ''' Setting name to value, passed whole to the pack-info form's SetConfiguration.
    ''' </summary>
    Dim m_setting As New SortedList()
    Dim m_CurrentPackage As Package

    Public Property CurrentPackage() As Package
        Set(ByVal value As Package)
            m_CurrentPackage = value
        End Set
        Get
            Return m_CurrentPackage
        End Get
    End Property


    ''' <summary>
    ''' Refreshes the task's settings for the package's current part before reading them, so
    ''' part-specific values apply. It then resolves the quantity per pack and rebuilds m_setting.
    ''' </summary>
    Public Sub GetTaskSetting(ByVal task As Task, Optional ByVal multiPack As Boolean = False)
        Dim packType As String
        Dim qtyPerPack As String
        Dim qtyPerPackCategory As String
        Dim bypo As Boolean
        Dim attribute As String

        If Not m_CurrentPackage.CurrPart Is Nothing Then task.RefreshSettings(m_CurrentPackage.CurrPart)

        packType = task.GetSetting("PACKAGINGTYPE").ToUpper
        qtyPerPack = task.GetSetting("QUANTITYPERPACK")
        ' An empty GETQTYPERPACKFRMPO counts as False.
        bypo = CBool(IIf(task.GetSetting("GETQTYPERPACKFRMPO") = "", False, task.GetSetting("GETQTYPERPACKFRMPO")))
        attribute = task.GetSetting("QTYPERPACKBYATTRIBUTE")
        qtyPerPackCategory = task.GetSetting("QUANTITYPERPACKCATEGORY").ToUpper
        qtyPerPackCategory = task.GetSetting("QUANTITYPERPACKCATEGORY").ToUpper
        'Bug#58082: Using of Quantity of Hookup for Partial PO completion
        If packType.ToUpper = "PARTIAL" Then
            ' For PARTIAL packing the quantity is one more than the units already packed, so a
            ' package holding 7 yields "8".
            qtyPerPack = CStr(m_CurrentPackage.CurrentCount + 1)
        End If


        ' Taking the quantity from the production order overrides the values above, including
        ' PARTIAL. The quantity is "0" unless the package already has units and an order, and it
        ' is read from the order detail named by QTYPERPACKBYATTRIBUTE. Any failure to read or
        ' convert it also gives "0".
        If bypo Then

            qtyPerPack = "0"

            If Not m_CurrentPackage Is Nothing Then

                If m_CurrentPackage.CurrentCount > 0 And Not m_CurrentPackage.CurrProductionOrder Is Nothing Then
                    'get the current product SN for current attribute
                    Try
                        qtyPerPack = CStr(CInt(m_CurrentPackage.CurrProductionOrder.Details(attribute)))
                    Catch ex As Exception
                        qtyPerPack = "0"
                    End Try

                End If
            End If


        End If

        ' SortedList.Add throws on an existing key, so the list is cleared before it is
        ' repopulated.
        m_setting.Clear()
        m_setting.Add("PACKAGINGTYPE", packType)
        m_setting.Add("QUANTITYPERPACK", qtyPerPack)
        m_setting.Add("QUANTITYPERPACKCATEGORY", qtyPerPackCategory)

        m_setting.Add("MULTILEVELPACK", multiPack.ToString)
        ' IIf evaluates both branches, so the package stage is read even when the task's
        ' PACKAGELEVEL is the value used.
        m_setting.Add("PACKAGELEVEL", IIf(multiPack, task.GetSetting("PACKAGELEVEL"), m_CurrentPackage.Stage))

    End Sub

    ''' <summary>
    ''' Replaces the value for an existing key or adds a new one.
    ''' </summary>
    Public Sub SetSettingValue(ByVal key As String, ByVal newValue As Object)
        If m_setting.ContainsKey(key) Then
            m_setting(key) = newValue
        Else
            m_setting.Add(key, newValue)
        End If
    End Sub

    Public Sub ShowInfoPanel(ByVal packInfoPanel As System.Windows.Forms.Panel, ByVal callerForm As System.Windows.Forms.Form)
        Try
            Dim pkInfo As frmPackInfor
            Dim pkg As Package
            Dim child As Package = Nothing
            ' For multi-level packing, both the current package and one child are stored under
            ' their stage numbers. The first OPEN child is preferred; otherwise the item at index
            ' Count is used. With no children the method returns before any form is shown.
            If m_setting("MULTILEVELPACK").ToString.ToUpper = "TRUE" Then
                UtilityMgr.AddCustomData(CStr(m_CurrentPackage.Stage), m_CurrentPackage)
                Dim pkgCol As PackageCollection = PackageMgr.GetChildPackagesFromPackage(m_CurrentPackage)
                For Each pkg In pkgCol
                    If pkg.Status.Description.ToUpper = "OPEN" Then
                        child = pkg
                        Exit For
                    End If
                Next
                If child Is Nothing Then
                    If pkgCol.Count() = 0 Then Exit Sub
                    child = pkgCol(pkgCol.Count())
                End If
                UtilityMgr.AddCustomData(CStr(child.Stage), child)
                ' SNTYPE defaults to ANY only if nothing has set it yet.
                If UtilityMgr.GetCustomData("SNTYPE") Is Nothing Then
                    UtilityMgr.AddCustomData("SNTYPE", "ANY")
                End If
            Else
                UtilityMgr.AddCustomData(CStr(m_CurrentPackage.Stage), m_CurrentPackage)
            End If

            UtilityMgr.AddCustomData("PKG_REFRESH", "TRUE")

            ' The first call creates the form and stores it in custom data, so every later call
            ' takes the refresh branch. TopLevel must be False before a Form can be parented
            ' inside the panel. The panel's other controls are hidden so the docked form fills it
            ' alone.
            If UtilityMgr.GetCustomData("frmPackInfor") Is Nothing Then
                pkInfo = New frmPackInfor
                UtilityMgr.AddCustomData("frmPackInfor", pkInfo)

                pkInfo.Height = 400
                pkInfo.Width = 224
                pkInfo.Packout = callerForm
                pkInfo.PackoutParent = callerForm.ParentForm
                pkInfo.TopLevel = False
                pkInfo.Parent = packInfoPanel
                For Each ctl As Control In packInfoPanel.Controls
                    ctl.Visible = False
                Next
                pkInfo.Dock = DockStyle.Fill
                ' A panel already docked keeps its docking; only an undocked one is moved to the
                ' bottom.
                If packInfoPanel.Dock = DockStyle.None Then
                    packInfoPanel.Dock = DockStyle.Bottom
                End If
                UtilityMgr.GetCustomData("frmPackInfor")
                packInfoPanel.Visible = True
                packInfoPanel.Height = 250
                pkInfo.SetConfiguration(m_setting)
                pkInfo.Show()
            Else
                pkInfo = DirectCast(UtilityMgr.GetCustomData("frmPackInfor"), frmPackInfor)

                ' Packing information is reset only when some caller has set the RESETPACKINFO
                ' flag.
                If (Not UtilityMgr.GetCustomData("RESETPACKINFO") Is Nothing) Then
                    pkInfo.ResetPackingInformation()
                End If

                pkInfo.SetConfiguration(m_setting)
                pkInfo.RefreshData()
            End If

            ' The reset flag is cleared after each call, so one flag causes at most one reset.
            UtilityMgr.RemoveCustomData("RESETPACKINFO")

            Exit Sub
        Catch fex As FFException
            'raise by throwing the exception again.
            Throw New FFException(fex.Message)
        Catch ex As Exception
            'raise unknown exception
            Throw New Exception(ex.Message)
        End Try

    End Sub
End Class
End Namespace
