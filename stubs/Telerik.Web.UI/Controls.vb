' A stand-in for a commercial control suite that no registry serves, on ASP.NET's controls.

Public Class RadCodeBlock
    Inherits Control
End Class

Public Class RadAjaxManager
    Inherits Control
End Class

Public Class RadAjaxPanel
    Inherits Panel
End Class

Public Class RadScriptManager
    Inherits ScriptManager
End Class

''' <summary>
''' These args carry no data here, while Telerik's version exposes the new and old text and value of
''' the selection.
''' </summary>
Public Class RadComboBoxSelectedIndexChangedEventArgs
    Inherits EventArgs
End Class

Public Class RadComboBox
    Inherits DropDownList

    Public Shadows Event SelectedIndexChanged As EventHandler(Of RadComboBoxSelectedIndexChangedEventArgs)

    Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
        RaiseEvent SelectedIndexChanged(Me, New RadComboBoxSelectedIndexChangedEventArgs())
    End Sub

    ' Mono marks a disabled list with a class alone, which leaves it usable.
    Protected Overrides Sub AddAttributesToRender(ByVal writer As HtmlTextWriter)
        MyBase.AddAttributesToRender(writer)
        If Not Enabled Then writer.AddAttribute(HtmlTextWriterAttribute.Disabled, "disabled")
    End Sub

End Class

''' <summary>
''' These args carry nothing here, while Telerik's version also reports the reason for the rebind.
''' </summary>
Public Class GridNeedDataSourceEventArgs
    Inherits EventArgs
End Class

Public Class GridCommandEventArgs
    Inherits CommandEventArgs

    Public Sub New(ByVal e As CommandEventArgs)
        MyBase.New(e)
    End Sub

End Class

Public Class RadGrid
    Inherits GridView

    Public Event NeedDataSource As EventHandler(Of GridNeedDataSourceEventArgs)

    Public Event ItemCommand As EventHandler(Of GridCommandEventArgs)

    Public Property CurrentPageIndex() As Integer
        Get
            Return PageIndex
        End Get
        Set(ByVal value As Integer)
            PageIndex = value
        End Set
    End Property

    Public Sub Rebind()
        RaiseEvent NeedDataSource(Me, New GridNeedDataSourceEventArgs())
        DataBind()
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        If Not Page.IsPostBack Then Rebind()
    End Sub

    Protected Overrides Sub OnRowCommand(ByVal e As GridViewCommandEventArgs)
        RaiseEvent ItemCommand(Me, New GridCommandEventArgs(e))
    End Sub

    Protected Overrides Sub OnPageIndexChanging(ByVal e As GridViewPageEventArgs)
        PageIndex = e.NewPageIndex
        Rebind()
    End Sub

End Class

Public Class RadMenuItem
    Inherits LinkButton

    Public Property Value() As String
        Get
            Return ViewState("Value")
        End Get
        Set(ByVal value As String)
            ViewState("Value") = value
        End Set
    End Property

End Class

Public Class RadMenuEventArgs
    Inherits EventArgs

    Public Item As RadMenuItem

End Class

Public Class RadMenu
    Inherits Control

    Public Event ItemClick As EventHandler(Of RadMenuEventArgs)

    Protected Overrides Function OnBubbleEvent(ByVal source As Object, ByVal args As EventArgs) As Boolean
        RaiseEvent ItemClick(Me, New RadMenuEventArgs With {.Item = source})
        Return True
    End Function

End Class
