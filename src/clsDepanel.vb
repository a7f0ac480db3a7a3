' Wraps three stored-procedure calls used in depanelling: looking up a panel's parent part,
' validating a panel before it is consumed, and depanelling it into board units. Each method
' builds its own StoredProcBuilder and treats any nonzero return value as failure. Exceptions are
' reported through the shared error form and never rethrown, so callers see failure only through
' the return value or the ByRef flag. The board-side info and cross-board sequence that
' PanelConsumptionVerification returns by reference match inputs of Depanelize, so a caller can
' validate first and pass them on. When top and bottom panels are both scanned, Depanelize also
' publishes the second panel's units as UtilityMgr custom data.
Imports FlexFlow
Imports FFSystem.Math
Imports FFSystem
Imports ErrorMessage_Form


Namespace Input
Public Class clsDepanel

#Region "Variables"
    ''' <summary>
    ''' Error form obtained once per instance and used by all three methods to report exceptions in
    ''' place of propagating them.
    ''' </summary>
    Private m_ErrorForm As ffInterfaces.IFFErrorMessageForm = ErrorMessage_Form.ErrorMessageFormLoader.GetErrorMessageForm

#End Region

#Region "Methods"

    ''' <summary>
    ''' Returns Nothing when the procedure returns nonzero, when both part number and revision come
    ''' back empty, or after an exception has been reported. Otherwise the part is resolved through
    ''' PartMgr.
    ''' </summary>
    Public Function GetParentPart(ByVal PanelID As Integer) As Part

        Dim SPBuild As New FlexFlow.StoredProcBuilder
        Try

            GetParentPart = Nothing

            SPBuild.AddParameter("@PanelID", PanelID)
            ' Both output parameters are seeded with -1 and read back by name after Execute.
            SPBuild.AddParameter("@ParentPartNumber", -1)
            SPBuild.AddParameter("@ParentPartRevision", -1)
            SPBuild.StoredProcName = "uspTSKGetPanelParentPart"
            SPBuild.Execute()
            If Not SPBuild.ReturnValue = 0 Then
                GetParentPart = Nothing
                Exit Function
            End If

            Dim ParentPartNumber As String, ParentPartRevision As String
            ParentPartNumber = CType((SPBuild.GetOutPutParameter("@ParentPartNumber")), String)
            ' A missing revision is turned into an empty string so the emptiness test below can
            ' treat it uniformly.
            ParentPartRevision = CType(IIf(SPBuild.GetOutPutParameter("@ParentPartRevision") Is Nothing, "", SPBuild.GetOutPutParameter("@ParentPartRevision")), String)

            ' In VB a Nothing string compares equal to "", so a null part number also counts as
            ' empty here. If only one of the two values is empty, the lookup still goes ahead.
            If ParentPartNumber = "" And ParentPartRevision = "" Then
                GetParentPart = Nothing
                Exit Function
            End If

            Return PartMgr.GetPart(ParentPartNumber, ParentPartRevision)
        Catch objException As FFException
            m_ErrorForm.RaiseError(objException, "", "")
        Catch ex As System.Exception
            m_ErrorForm.RaiseError(ex, "", "")
        End Try

    End Function

    ''' <summary>
    ''' Returns True only when uspTSKDepanelValidation returns 0, and only then are the three ByRef
    ''' outputs assigned. On any failure they keep whatever the caller passed in. The bottom panel
    ''' serial is sent only when it is non-blank, so a single-panel check leaves that parameter off
    ''' entirely.
    ''' </summary>
    Public Function PanelConsumptionVerification(ByVal TopPanelSN As String, ByVal BlockContainedMU As Boolean, ByRef PanelBoardSideInfo As String, ByRef CrossBoardSeq As String, ByRef NumberOfBoardsNeedToCreate As Integer, Optional ByVal BottomPanelSN As String = "") As Boolean
        Dim SPBuilder As New FlexFlow.StoredProcBuilder
        Try
            PanelConsumptionVerification = False
            SPBuilder.AddParameter("@TopPanelSN", TopPanelSN)
            SPBuilder.AddParameter("@BlockContainedMU", BlockContainedMU)
            If Not BottomPanelSN.Trim = "" Then
                SPBuilder.AddParameter("@BottomPanelSN", BottomPanelSN)
            End If
            SPBuilder.StoredProcName = "uspTSKDepanelValidation"
            SPBuilder.Execute()

            If Not SPBuilder.ReturnValue = 0 Then
                PanelConsumptionVerification = False
                Exit Function
            End If

            ' The output is named @PanelBoardInfo, although the ByRef argument is called
            ' PanelBoardSideInfo.
            PanelBoardSideInfo = CType((SPBuilder.GetOutPutParameter("@PanelBoardInfo")), String)

            CrossBoardSeq = CType((SPBuilder.GetOutPutParameter("@CrossBoardSeq")), String)

            NumberOfBoardsNeedToCreate = CType((SPBuilder.GetOutPutParameter("@BoardQty")), Integer)

            Return True
        Catch objException As FFException
            m_ErrorForm.RaiseError(objException, "", "")
            PanelConsumptionVerification = False
        Catch ex As System.Exception
            m_ErrorForm.RaiseError(ex, "", "")
            PanelConsumptionVerification = False
        End Try
    End Function

    ''' <summary>
    ''' Runs uspTSKDepanel and returns the board units it reports. SPReturnError is True on a
    ''' nonzero return value (with an empty collection) or after a reported exception, in which case
    ''' the collection holds whatever units had been added so far.
    ''' </summary>
    Public Function Depanelize(ByVal TopPanelSN As String, ByVal BottomPanelSN As String, ByVal PanelBuilder As FlexFlow.PanelBuilder, ByVal AssignToPO As Boolean, ByVal EmployeeID As Integer, _
                            ByVal BlockContainedMU As Boolean, ByVal RetrieveAllCreatedBoards As Boolean, ByVal ScanTopNBottomPanelSN As Boolean, _
                            ByVal UpdUnitPanelID As Boolean, ByVal PanelBoardInfo As String, ByVal CrossBoardSeq As String, ByRef SPReturnError As Boolean, ByVal MinusPOStartQty As Boolean) As UnitCollection

        Dim SPBuilder As New FlexFlow.StoredProcBuilder, StationXML As String = "", UC As New UnitCollection, oSecondPanelUnitCol As New UnitCollection

        Try

            SPReturnError = False

            ' Station XML is taken from the current station before the call, so the depanel is
            ' recorded against that station.
            StationXML = UtilityMgr.GetStationXML(StationMgr.CurrentStation)

            SPBuilder.AddParameter("@TopPanelSN", TopPanelSN)

            ' Normal mode sends the panel layout XML and the caller's flags. Retrieval mode sends
            ' no layout and forces both flags to False, so the bottom panel serial is never passed
            ' in that mode.
            If Not RetrieveAllCreatedBoards Then

                SPBuilder.AddParameter("@xmlPanel", PanelBuilder.ToXMLString)
                SPBuilder.AddParameter("@ScanTopNBottomPanelSN", ScanTopNBottomPanelSN)
                SPBuilder.AddParameter("@UpdUnitPanelID", UpdUnitPanelID)

                ' The bottom serial is sent only when both panels are scanned and it is non-blank.
                If ScanTopNBottomPanelSN Then
                    If Not BottomPanelSN.Trim = "" Then
                        SPBuilder.AddParameter("@BottomPanelSN", BottomPanelSN)
                    End If
                End If

            Else
                SPBuilder.AddParameter("@ScanTopNBottomPanelSN", False)
                SPBuilder.AddParameter("@UpdUnitPanelID", False)
            End If

            SPBuilder.AddParameter("@RetainWastedSN", False)

            SPBuilder.AddParameter("@AssignToPO", AssignToPO)
            SPBuilder.AddParameter("@xmlStation", StationXML)
            SPBuilder.AddParameter("@EmployeeID", EmployeeID)
            SPBuilder.AddParameter("@EnterTime", UtilityMgr.FormatToFFTime(Now))
            SPBuilder.AddParameter("@ExitTime", UtilityMgr.FormatToFFTime(Now))
            SPBuilder.AddParameter("@BlockContainedMU", BlockContainedMU)
            SPBuilder.AddParameter("@RetriveAllCreatedBoards", RetrieveAllCreatedBoards)
            SPBuilder.AddParameter("@PanelBoardInfo", PanelBoardInfo)
            SPBuilder.AddParameter("@CrossBoardSeq", CrossBoardSeq)
            SPBuilder.AddParameter("@MinusPOStartQty", MinusPOStartQty)
            SPBuilder.StoredProcName = "uspTSKDepanel"
            SPBuilder.Execute()

            If Not SPBuilder.ReturnValue = 0 Then
                SPReturnError = True
                Return UC
            End If

            Dim DSResult As DataSet = SPBuilder.ReturnDataSet
            ' The top panel unit is looked up in every case but is used only in two-panel mode.
            Dim topPanelUnit As Unit = UnitMgr.GetUnit(TopPanelSN, "ANY", "")
            Dim boardUnit As FlexFlow.Unit

            ' In two-panel mode the top panel unit heads both collections, so each starts with one
            ' entry before any boards are added.
            If ScanTopNBottomPanelSN Then
                UC.Add(topPanelUnit)
                oSecondPanelUnitCol.Add(topPanelUnit)
            End If

            ' Only the first result table is read. Each row must carry SerialNumber and PrintSeq,
            ' and rows with an empty serial are skipped.
            If DSResult.Tables.Count > 0 AndAlso DSResult.Tables(0).Rows.Count > 0 Then

                For Each DR As DataRow In DSResult.Tables(0).Rows
                    Dim SerialNumber As String = ""
                    Dim PrintSeq As Integer
                    With DR
                        SerialNumber = CType(.Item("SerialNumber"), String)
                        PrintSeq = CType(.Item("PrintSeq"), Integer)
                    End With

                    If Not SerialNumber = "" Then
                        boardUnit = UnitMgr.GetUnit(SerialNumber, "ANY", "")

                        ' In two-panel mode PrintSeq 1 boards go to the returned collection and
                        ' all others to the second panel's collection. For example, rows (A,1),
                        ' (B,2), (C,1) give UC = [top, A, C] and second = [top, B]. In
                        ' single-panel mode every board goes to UC.
                        If ScanTopNBottomPanelSN Then
                            If PrintSeq = 1 Then
                                UC.Add(boardUnit)
                            Else
                                If ScanTopNBottomPanelSN = True Then
                                    oSecondPanelUnitCol.Add(boardUnit)
                                End If
                            End If
                        Else
                            UC.Add(boardUnit)
                        End If
                    End If
                Next
            End If

            If ScanTopNBottomPanelSN Then
                ' A count above 1 means at least one board besides the top panel unit. Only then
                ' are PrintSequence and the second panel collection published for later readers of
                ' the custom data.
                If oSecondPanelUnitCol.Count() > 1 Then
                    UtilityMgr.AddCustomData("PrintSequence", 1)
                    UtilityMgr.AddCustomData("SecondPanel", oSecondPanelUnitCol)
                End If

            End If

            SPReturnError = False
            Return UC
        Catch objException As FFException
            ' Exceptions set the same error flag as a nonzero return value, so callers handle both
            ' alike.
            SPReturnError = True
            m_ErrorForm.RaiseError(objException, "", "")
            Return UC
        Catch ex As System.Exception
            SPReturnError = True
            m_ErrorForm.RaiseError(ex, "", "")
            Return UC
        End Try

    End Function

#End Region

End Class
End Namespace
