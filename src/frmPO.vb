' Lets the operator choose the production order to work on for the current line, or skips the
' choice when one can be settled automatically. ShowSubForm drives the flow: it reads task
' settings, may reuse a production order that is already set or handed over through custom data,
' and in autorun mode takes the highest-priority order. Otherwise it fills the combo box and shows
' the form. Confirming with OK or Enter checks the typed text against the combo, stores the chosen
' order, publishes it as persistent custom data and refreshes the host form's product panel. The
' filter and detail panels appear only when settings turn them on.
Option Explicit On 

Imports FlexFlow
Imports FFSystem

Namespace Input
    Public Class frmPO

        ''' <summary>
        ''' Holds the task's FilterPO setting as text; while it stays "FALSE", ShowSubForm leaves
        ''' the filter button hidden.
        ''' </summary>
        Private m_FilterPO As String = "FALSE"
        ''' <summary>
        ''' Holds the DisplayPOInfo setting; only "TRUE" (any case) makes a selection change show
        ''' the order detail panels.
        ''' </summary>
        Private m_DisplayPO As String = "FALSE"
        ''' <summary>
        ''' Shared error reporter for every handler; it takes an exception, a message or a numeric
        ''' message code.
        ''' </summary>
        Private m_ErrorForm As FlexFlow.ffInterfaces.IFFErrorMessageForm = ErrorMessage_Form.ErrorMessageFormLoader.GetErrorMessageForm

        Public Sub New()
            MyBase.New()

            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'Add any initialization after the InitializeComponent() call

        End Sub

#Region "  Event  "

#Region "It's for the purpose of showing something like Title"

        Private Sub frmPO_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus
            ' Restores focus to the order combo when the form regains focus with no control
            ' active.
            If Me.ActiveControl Is Nothing Then
                Me.cboPONumber.Focus()
            End If
        End Sub
#End Region

#Region "Refresh"

        Private Sub cmdRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click
            LoadProductionOrders()
        End Sub
#End Region

#Region "Reset"

        Private Sub cmdReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReset.Click
            '' set to nothing
            Me.cboPONumber.SelectedIndex = -1
            ShiftFocus(Me.cboPONumber)
        End Sub
#End Region

#Region "Selection"

        '' get selected line when users choose, then press Enter
        '' because Enter has been used for choosing button (later)
        Private Sub cboPONumber_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboPONumber.KeyPress
            ' Enter arrives as a carriage return, and its character code equals Keys.Enter, so
            ' pressing Enter runs the same validation as clicking OK.
            If Asc(e.KeyChar) = Keys.Enter Then
                Me.cmdOK_Click(Nothing, Nothing)
            End If
        End Sub
#End Region

#End Region

#Region "Function"

#Region "SetControlText"

        Private Sub SetControlText()
            ' The label codes are looked up in configuration, so the captions follow the
            ' configured language. The OK and warning OK buttons share one code.
            Try
                Me.lblPONumber.Text = ConfigurationMgr.GetLabelTextFromCode(1200004)
                Me.cmdOK.Text = ConfigurationMgr.GetLabelTextFromCode(1200037)
                Me.cmdRefresh.Text = ConfigurationMgr.GetLabelTextFromCode(1200234)
                Me.cmdWarningOK.Text = ConfigurationMgr.GetLabelTextFromCode(1200037)
            Catch ffEx As FFException
                m_ErrorForm.RaiseError(ffEx, "frmPO::SetControlText", "frmPO::SetControlText")
            Catch ex As Exception
                m_ErrorForm.RaiseError(ex, "frmPO::SetControlText", "frmPO::SetControlText")
            End Try
        End Sub
#End Region

#Region "ShowSubForm"

        '' show form
        Public Overrides Sub ShowSubForm()
            ' Every path that settles an order calls CloseSubForm and exits before the form is
            ' shown. Only the autorun failure path and the manual path reach MyBase.ShowSubForm.
            Try
                ' Detaching the autocomplete handlers before attaching them keeps repeated calls
                ' from stacking duplicate handlers, because RemoveHandler on an unattached
                ' delegate does nothing.
                Me.DisposeObject()
                AddHandler Me.cboPONumber.KeyUp, AddressOf AutoCompleteCombo_KeyUp
                AddHandler Me.cboPONumber.Leave, AddressOf AutoCompleteCombo_Leave
                GetSetting()
                If Me.m_FilterPO.ToUpper = "TRUE" Then
                    Me.cmdFilter.Visible = True
                End If

                ' Reset is allowed only when ALLOWRESETPO is "TRUE" and AUTORUN is not "TRUE"; the
                ' result goes into custom data for other screens to read.
                If Me.Task.GetSetting("ALLOWRESETPO").ToUpper = "TRUE" _
                        And Me.Task.GetSetting("AUTORUN").ToUpper <> "TRUE" Then
                    'USED TO CONTROL ENABLE RESET
                    UtilityMgr.AddCustomData("ALLOWRESETPO", "TRUE")
                Else
                    UtilityMgr.AddCustomData("ALLOWRESETPO", "FALSE")
                End If
                ' An order handed over under RMA_PO is used only while RMA_NUMBER is also present.
                ' It is removed after reading so it is consumed once.
                If Not UtilityMgr.GetCustomData("RMA_NUMBER") Is Nothing Then
                    If Not UtilityMgr.GetCustomData("RMA_PO") Is Nothing Then
                        Me.ProductionOrder = CType(UtilityMgr.GetCustomData("RMA_PO"), FlexFlow.ProductionOrder)
                        UtilityMgr.RemoveCustomData("RMA_PO")
                    End If
                End If

                ' An existing order is refreshed before its status and quantities are checked, so
                ' the checks see current values.
                If Not Me.ProductionOrder Is Nothing Then
                    Me.ProductionOrder.Refresh()
                    If Me.ProductionOrder.Status.Description.ToUpper = "ACTIVE" _
                            Or Me.ProductionOrder.Status.Description.ToUpper = "RELEASED" Then
                        Dim poCount As ProductionOrderCounter = ProductionOrderMgr.GetProductionOrderCounters(Me.ProductionOrder, Nothing)
                        ' There is still room to start units when StartedQuantity is below
                        ' LineQuantity plus AllowOverBuild. For example, 98 started against 100
                        ' plus 5 leaves room, so the form closes at once; 105 started does not, so
                        ' the operator is warned and the order and part are cleared.
                        If Me.ProductionOrder.GetLineOrder4CurrentLine.StartedQuantity < (Me.ProductionOrder.GetLineOrder4CurrentLine.LineQuantity + Me.ProductionOrder.GetLineOrder4CurrentLine.AllowOverBuild) Then
                            Me.CloseSubForm()
                            Exit Sub
                        Else
                            Me.m_ErrorForm.RaiseError(ConfigurationMgr.GetMessageFromCode(1000070), "frmPO::ShowSubForm", "frmPO::ShowSubForm")
                            UtilityMgr.RemoveCustomData("SNQTY")
                            Me.ProductionOrder = Nothing
                            Me.Part = Nothing
                        End If
                    Else
                        ' An order whose status is neither ACTIVE nor RELEASED is dropped without
                        ' a message, so the operator must choose again.
                        Me.ProductionOrder = Nothing
                    End If
                End If

                ' In autorun the reset flag is forced off, overriding the value set above.
                If Me.Task.GetSetting("AUTORUN").ToUpper = "TRUE" Then
                    UtilityMgr.AddCustomData("ALLOWRESETPO", "FALSE")
                    If Me.GetHighestPriorityPO() Then
                        Me.CloseSubForm()
                        Exit Sub
                    Else
                        ' When no order is found, only the warning panel and the Reset button stay
                        ' visible. The warning OK button can retry the search.
                        Me.txtWarningMessage.Text = ConfigurationMgr.GetLabelTextFromCode(1200233)
                        Me.pnlWarning.Visible = True
                        Me.lblPONumber.Visible = False
                        Me.cboPONumber.Visible = False
                        Me.cmdRefresh.Visible = False
                        Me.cmdReset.Visible = True
                        Me.cmdOK.Visible = False

                        MyBase.ShowSubForm()

                        ' The load routine is called directly after the base show, because it is
                        ' not wired to a Load event.
                        Me.frmPO_Load(Nothing, Nothing)
                        Exit Sub
                    End If
                Else
                    ' The combo is filled and the captions set before the base show, so the form
                    ' appears already populated.
                    Me.LoadProductionOrders()
                    Me.SetControlText()

                    MyBase.ShowSubForm()
                    Me.frmPO_Load(Nothing, Nothing)
                End If
            Catch ffEx As FFException
                m_ErrorForm.RaiseError(ffEx, "frmPO::ShowSubForm", "frmPO::ShowSubForm")
            Catch ex As Exception
                m_ErrorForm.RaiseError(ex, "frmPO::ShowSubForm", "frmPO::ShowSubForm")
            End Try
            ' Runs after both the normal path and the error path. Early Exit Sub returns skip it.
            ShiftFocus(Me.cboPONumber)
        End Sub

        ''' <summary>
        ''' Makes the Reset button visible and focuses the combo; it is called by hand after each
        ''' base show.
        ''' </summary>
        Private Sub frmPO_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Try
                Me.cmdReset.Visible = True
                Me.cboPONumber.Focus()
            Catch ffEx As FFException
                m_ErrorForm.RaiseError(ffEx, "frmPO::Load", "frmPO::Load")
            Catch ex As Exception
                m_ErrorForm.RaiseError(ex, "frmPO::Load", "frmPO::Load")
            End Try
        End Sub
#End Region

#Region "LoadProductionOrders"

        '' load all production orders
        Private Sub LoadProductionOrders()
            Dim prodOrder As ProductionOrder
            Dim prodOrders As ProductionOrderCollection
            Try
                '' clear
                Me.cboPONumber.Items.Clear()

                '' get the value from database
                prodOrders = ProductionOrderMgr.GetActiveProductionOrders4Line_ToLoad(Nothing)
                ' A missing collection is reported with a message code and leaves the combo empty.
                ' An empty collection just leaves the combo empty with no message.
                If prodOrders Is Nothing Then
                    Me.m_ErrorForm.RaiseError(1000019, "", "")
                    Exit Sub
                Else
                    '' add into combo box
                    For Each prodOrder In prodOrders
                        ' Whole order objects are stored as items, so cmdOK can cast SelectedItem
                        ' straight back to a production order.
                        Me.cboPONumber.Items.Add(prodOrder)
                    Next
                End If
            Catch ffEx As FFException
                m_ErrorForm.RaiseError(ffEx, "frmPO::LoadProductionOrders", "frmPO::LoadProductionOrders")
            Catch ex As Exception
                m_ErrorForm.RaiseError(ex, "frmPO::LoadProductionOrders", "frmPO::LoadProductionOrders")
            End Try
        End Sub
#End Region

#Region "GetHighestPriorityPO"

        ''' <summary>
        ''' Get the highest priority PO and set the ProductionOrder property
        ''' </summary>
        ''' <returns>True if a highest priority production order was found, false otherwise</returns>
        Private Function GetHighestPriorityPO() As Boolean
            Dim prodOrder As ProductionOrder

            Try
                ' On success the form's ProductionOrder is set here, and callers then only need to
                ' close the sub form.
                prodOrder = ProductionOrderMgr.GetProdOrderWithHighestPriority()
                If prodOrder Is Nothing Then
                    m_ErrorForm.RaiseError(1000030, "", "")
                    Return False
                End If
                Me.ProductionOrder = prodOrder
                Return True
            Catch ffEx As FFException
                m_ErrorForm.RaiseError(ffEx, "frmPO::GetHighestPriorityPO", "frmPO::GetHighestPriorityPO")
            Catch ex As Exception
                ' After a caught exception the function falls out of the Try and returns the
                ' Boolean default, False.
                m_ErrorForm.RaiseError(ex, "frmPO::GetHighestPriorityPO", "frmPO::GetHighestPriorityPO")
            End Try

        End Function
#End Region

#End Region

#Region "OK"

        Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
            Dim frmMainSFCs As System.Windows.Forms.Form
            Try

                ' Text that SearchComboBox does not accept hides the detail panels, reports the
                ' text with a message code, and leaves the form open.
                If Not SearchComboBox(Me.cboPONumber, Me.cboPONumber.Text) Then
                    gbPOInfo01.Visible = False
                    gbPOInfo02.Visible = False
                    m_ErrorForm.RaiseError(1000018, Me.cboPONumber.Text, "")
                    ShiftFocus(Me.cboPONumber)
                    Exit Sub
                Else
                    frmMainSFCs = Me.ParentForm ''this is the form showing the header with some information like PO Status...
                    ' The host form is taken before the sub form is closed, then passed to
                    ' RefreshProductInfoPanel. The order is also kept as persistent custom data
                    ' under ENTERPOTASK.
                    Me.ProductionOrder = CType(Me.cboPONumber.SelectedItem, FlexFlow.ProductionOrder)
                    ' and the base.RefreshForm is not functioning well this also supplied the functionality needed
                    UtilityMgr.AddPersistentCustomData("ENTERPOTASK", Me.ProductionOrder)
                    CloseSubForm()
                    RefreshProductInfoPanel(frmMainSFCs)
                    Exit Sub

                End If
            Catch ffEx As FFException
                m_ErrorForm.RaiseError(ffEx, "frmPO::cmdOK_Click", "frmPO::cmdOK_Click")

            Catch ex As Exception
                m_ErrorForm.RaiseError(ex, "frmPO::cmdOK_Click", "frmPO::cmdOK_Click")

            End Try

            ShiftFocus(Me.cboPONumber)

        End Sub
#End Region

#Region "Handler of Warning OK button"

        Private Sub cmdWarningOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdWarningOK.Click
            ' Retries the autorun search from the warning panel; the form closes only when an
            ' order is found.
            If GetHighestPriorityPO() Then
                Me.CloseSubForm()
            End If
        End Sub
#End Region

#Region "Get Filters Setting"

        ''' <summary>
        ''' Detaches the autocomplete handlers that ShowSubForm attaches.
        ''' </summary>
        Private Sub DisposeObject()
            RemoveHandler Me.cboPONumber.KeyUp, AddressOf AutoCompleteCombo_KeyUp
            RemoveHandler Me.cboPONumber.Leave, AddressOf AutoCompleteCombo_Leave
        End Sub

        Private Sub GetSetting()
            ' Only an AutoRun value of "FALSE" loads the display and filter settings. Any other
            ' value leaves both at "FALSE".
            If Me.Task.GetSetting("AutoRun").ToUpper = "FALSE" Then
                Me.m_DisplayPO = Me.Task.GetSetting("DisplayPOInfo")
                Me.m_FilterPO = Me.Task.GetSetting("FilterPO")
            End If
        End Sub
#End Region

#Region "Display Information"

        '' display the PO and Line information
        Private Sub DisplayPO()
            Dim lineFF As Line
            ' Empty combo text hides the detail panels instead of looking up an order.
            If Me.cboPONumber.Text <> "" Then
                Dim pof As ProductionOrder
                Dim lo As LineOrder
                Dim loCurrentLine As LineOrder
                lineFF = LineMgr.GetCurrentLine
                pof = ProductionOrderMgr.GetProductionOrder(Me.cboPONumber.Text)

                '' pick the one still open on current line if not keep this one
                lo = pof.GetLineOrder(lineFF)
                loCurrentLine = lo
                ' The current line's order is shown unless it is full. If it is full, the order's
                ' default line order is tried, and if that is full too the current line's is shown
                ' anyway. For example, LineQuantity 100 with AllowOverBuild 5 counts as full at
                ' 105 started.
                If lo.StartedQuantity >= (lo.LineQuantity + lo.AllowOverBuild) Then
                    lo = pof.GetLineOrder(Nothing)
                    If lo.StartedQuantity >= (lo.LineQuantity + lo.AllowOverBuild) Then
                        lo = loCurrentLine
                    End If
                End If

                Me.lblPOActualFinishTime.Text = pof.ActualFinishTime
                Me.lblPOActualStartTime.Text = pof.ActualStartTime
                ' Quantities and priority come from the chosen line order, while times, status and
                ' part come from the order itself.
                Me.lblPOLineQty.Text = lo.LineQuantity
                Me.lblPOOrderQty.Text = pof.OrderQuantity
                Me.lblPOPart.Text = pof.Part.PartNumber & " [" & pof.Part.Revision & "]"
                '' it begins with blank characters and ends with a blank character if no description in the database
                Me.lblPOPartDescription.Text = pof.Part.Description
                Me.lblPOPartFamily.Text = pof.Part.PartFamily.Name
                Me.lblPOReadyQty.Text = lo.ReadyQuantity
                Me.lblPORequFinishTime.Text = pof.RequestedFinishTime
                Me.lblPORequStartTime.Text = pof.RequestedStartTime
                Me.lblPOStartQty.Text = lo.StartedQuantity
                Me.lblPOStatus.Text = pof.Status.Description
                ' The line label always shows the current line, even when the quantities above
                ' come from another line order.
                Me.lblPOLine.Text = lineFF.Description
                Me.lblPOPriority.Text = lo.Priority

                Me.gbPOInfo01.Visible = True
                Me.gbPOInfo02.Visible = True

            Else
                Me.gbPOInfo01.Visible = False
                Me.gbPOInfo02.Visible = False

            End If

        End Sub
#End Region

        Private Sub cboPONumber_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPONumber.SelectedIndexChanged
            ' This piece of code will display some information on the productionorder
            If Me.m_DisplayPO.ToUpper = "TRUE" Then
                ' Detail panels update on selection only when DisplayPOInfo is "TRUE"; otherwise
                ' they stay as they were.
                DisplayPO()
            End If
        End Sub

        '' filter
        Private Sub cmdFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFilter.Click
            Dim dr As System.Data.DataRow
            Try

                Dim frmFilter As New frmPOFilters
                ' The filter dialog is limited to the current line and is shown modally, so its
                ' results are ready when ShowDialog returns.
                frmFilter.SetLineID(LineMgr.GetCurrentLine.ID)
                frmFilter.ShowDialog()

                '' clear combo
                Me.cboPONumber.Items.Clear()

                '' add result
                If ModulePOFilters.FilterList.Count > 0 Then

                    ' Each result row's ID is reloaded as a full production order, so the items
                    ' have the same type as those from LoadProductionOrders. With no filters in
                    ' FilterList, the full active list is loaded again instead.
                    For Each dr In ModulePOFilters.SearchResult.Rows
                        Me.cboPONumber.Items.Add(ProductionOrderMgr.GetProductionOrder(Integer.Parse(dr("ID").ToString)))
                    Next

                Else
                    LoadProductionOrders()
                End If

                '' clear text
                Me.cboPONumber.Text = ""

                '' hide PO info
                gbPOInfo01.Visible = False
                ' Clearing the text and hiding the panels keeps a stale selection from showing
                ' after the list changes.
                gbPOInfo02.Visible = False
            Catch ffEx As FFException
                m_ErrorForm.RaiseError(ffEx, "", "")

            Catch ex As Exception
                m_ErrorForm.RaiseError(ex, "", "")

            End Try
        End Sub

    End Class
End Namespace
