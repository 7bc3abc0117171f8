' The page size that each grid keeps at each screen resolution, in the data file.
Public Class GridSetting

    Public Shared Sub LoadGridSettings(ByVal gridName As String, ByVal screenResolution As String, ByVal grid As Telerik.Web.UI.RadGrid)
        Dim setting As DataRow = DiscoveryData.FindRow(DiscoveryData.Load().Tables("GridSettings"), gridName, "" & screenResolution)
        If setting Is Nothing Then Return
        ' "0" shows every row on one page.
        grid.AllowPaging = setting("PageSize") <> "0"
        If grid.AllowPaging Then grid.PageSize = setting("PageSize")
    End Sub

    Public Shared Sub SaveGridSettings(ByVal gridName As String, ByVal screenResolution As String, ByVal grid As Telerik.Web.UI.RadGrid, ByVal pageSize As String)
        Dim data As DataSet = DiscoveryData.Load()
        Dim setting As DataRow = DiscoveryData.FindRow(data.Tables("GridSettings"), gridName, "" & screenResolution)
        If setting Is Nothing Then setting = data.Tables("GridSettings").Rows.Add(gridName, "" & screenResolution)
        setting("PageSize") = pageSize
        DiscoveryData.Save(data)
    End Sub

End Class
