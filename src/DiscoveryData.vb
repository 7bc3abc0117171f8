''' <summary>
''' Keeps all discovery data in one XML file. Load builds a fixed two-table schema and then fills it
''' from the file if the file exists. Save writes the whole set back. Every caller loads, changes
''' and saves the complete set.
''' </summary>
Public Class DiscoveryData

    Private Shared ReadOnly FilePath As String = HttpRuntime.AppDomainAppPath & "App_Data/Discovery.xml"

    Public Shared Function Load() As DataSet
        Dim data As New DataSet("Discovery")
        AddTable(data, "DiscoveryJobs", 1, "DiscoveryJobID", "JobName", "Size", "NextRun", "Status", "JobType")
        AddTable(data, "GridSettings", 2, "GridName", "ScreenResolution", "PageSize")
        ' The schema is built before reading so that the file's attributes land in the defined,
        ' keyed columns. With no file, both tables stay empty.
        If File.Exists(FilePath) Then data.ReadXml(FilePath)
        Return data
    End Function

    Public Shared Sub Save(ByVal data As DataSet)
        Directory.CreateDirectory(Path.GetDirectoryName(FilePath))
        data.WriteXml(FilePath)
    End Sub

    Private Shared Sub AddTable(ByVal data As DataSet, ByVal name As String, ByVal keys As Integer, ByVal ParamArray columns As String())
        Dim table As DataTable = data.Tables.Add(name)
        For Each column As String In columns
            table.Columns.Add(column).ColumnMapping = MappingType.Attribute
        Next
        ' The first keys columns form the primary key that Rows.Find searches: DiscoveryJobID
        ' alone, or GridName plus ScreenResolution.
        table.PrimaryKey = table.Columns.Cast(Of DataColumn)().Take(keys).ToArray()
    End Sub

End Class
