''' <summary>
''' Stores a page size for each grid and screen resolution in the GridSettings table, and applies it
''' to a RadGrid.
''' </summary>
Public Class GridSetting

    Public Shared Sub LoadGridSettings(ByVal gridName As String, ByVal screenResolution As String, ByVal grid As Telerik.Web.UI.RadGrid)
        ' Joining with an empty string turns Nothing into an empty string, so this key matches the
        ' key that Save stored.
        Dim setting As DataRow = DiscoveryData.Load().Tables("GridSettings").Rows.Find({gridName, "" & screenResolution})
        If setting Is Nothing Then Return
        ' A page size of 0 turns paging off so every row shows; for example, "25" turns paging on
        ' with 25 rows per page.
        grid.AllowPaging = setting("PageSize") <> "0"
        If grid.AllowPaging Then grid.PageSize = setting("PageSize")
    End Sub

    Public Shared Sub SaveGridSettings(ByVal gridName As String, ByVal screenResolution As String, ByVal grid As Telerik.Web.UI.RadGrid, ByVal pageSize As String)
        Dim data As DataSet = DiscoveryData.Load()
        Dim settings As DataTable = data.Tables("GridSettings")
        Dim setting As DataRow = settings.Rows.Find({gridName, "" & screenResolution})
        If setting Is Nothing Then setting = settings.Rows.Add(gridName, "" & screenResolution)
        setting("PageSize") = pageSize
        DiscoveryData.Save(data)
    End Sub

End Class
