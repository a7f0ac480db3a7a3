' Provides a shared lookup that scans the tasks after a given position in a task group and returns
' the first non-empty value of a named setting.
Imports Input
Imports BaseForm
Imports Packout
Imports FlexFlow
Imports FFSystem

Namespace Input
Public Class clsFunction


    ''' <summary>
    ''' Checks tasks currentTaskOrder + 1 through Tasks.Count. For example, order 2 in a five-task
    ''' group checks tasks 3, 4 and 5. Returns "" when no later task has the setting. Exceptions are
    ''' rethrown as the same kind carrying only the message.
    ''' </summary>
    Public Shared Function GetSettingInTaskGroup(ByVal currentTaskGroup As TaskGroup, ByVal currentTaskOrder As Integer, ByVal settingName As String) As String
        Try
            Dim i As Integer
            Dim tk As Task
            Dim retValue As String

            GetSettingInTaskGroup = ""
            retValue = ""

            For i = currentTaskOrder + 1 To currentTaskGroup.Tasks.Count()
                tk = currentTaskGroup.Tasks(i)

                If tk.GetSetting(settingName) <> "" Then
                    retValue = tk.GetSetting(settingName)
                    Exit For
                End If
            Next

            GetSettingInTaskGroup = retValue
        Catch fex As FFException
            Throw New FFException(fex.Message)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
End Class
End Namespace
