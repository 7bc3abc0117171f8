''' <summary>
''' Applies single-job actions from the admin page. Each action loads the whole data set, finds the
''' job row by its ID, changes that row and saves the whole file.
''' </summary>
Public Class DiscoveryJob

    Public Shared Function QueryDiscoveryJobs_SecurityAdmin(ByVal filter As String) As DataTable
        Return DiscoveryData.Load().Tables("DiscoveryJobs")
    End Function

    ' The discovery service runs a job once its next run has come.
    Public Shared Sub RunDiscoveryJobNow(ByVal jobID As String, ByVal status As String)
        ' Any other status changes nothing, so a disabled job keeps its NextRun.
        If status = "Enabled" Then Change(jobID, Sub(job) job("NextRun") = Now.ToString())
    End Sub

    Public Shared Sub ToggleDiscoveryJob(ByVal jobID As String, ByVal name As String, ByVal size As String)
        ' Any status other than Enabled becomes Enabled.
        Change(jobID, Sub(job) job("Status") = If(job("Status") = "Enabled", "Disabled", "Enabled"))
    End Sub

    Public Shared Sub DeleteDiscoveryJob(ByVal jobID As String, ByVal name As String)
        ' The saved XML leaves out a deleted row, so the job disappears from the file.
        Change(jobID, Sub(job) job.Delete())
    End Sub

    Private Shared Sub Change(ByVal jobID As String, ByVal action As Action(Of DataRow))
        Dim data As DataSet = DiscoveryData.Load()
        Dim job As DataRow = data.Tables("DiscoveryJobs").Rows.Find(jobID)
        ' An unknown ID changes nothing, and the file is not rewritten.
        If job Is Nothing Then Return
        action(job)
        DiscoveryData.Save(data)
    End Sub

End Class
