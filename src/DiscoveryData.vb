' Loads and saves App_Data/Discovery.xml, which keeps the discovery jobs and the grid settings.
Public Class DiscoveryData

    Private Shared ReadOnly FilePath As String = HttpRuntime.AppDomainAppPath & "App_Data/Discovery.xml"

    Public Shared Function Load() As DataSet
        Dim data As New DataSet("Discovery")
        AddTable(data, "DiscoveryJobs", "DiscoveryJobID", "JobName", "Size", "NextRun", "Status", "JobType")
        AddTable(data, "GridSettings", "GridName", "ScreenResolution", "PageSize")
        If File.Exists(FilePath) Then data.ReadXml(FilePath)
        Return data
    End Function

    Public Shared Sub Save(ByVal data As DataSet)
        Directory.CreateDirectory(Path.GetDirectoryName(FilePath))
        data.WriteXml(FilePath)
    End Sub

    ' The first row whose leading columns hold the values, in order, or Nothing.
    Public Shared Function FindRow(ByVal table As DataTable, ByVal ParamArray values As String()) As DataRow
        Return table.Rows.Cast(Of DataRow)().FirstOrDefault(Function(row) Enumerable.Range(0, values.Length).All(Function(i) row(i).ToString() = values(i)))
    End Function

    Private Shared Sub AddTable(ByVal data As DataSet, ByVal name As String, ByVal ParamArray columns As String())
        Dim table As DataTable = data.Tables.Add(name)
        For Each column As String In columns
            table.Columns.Add(column).ColumnMapping = MappingType.Attribute
        Next
    End Sub

End Class
