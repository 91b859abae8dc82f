Imports System.Web.UI.WebControls
Imports Telerik.Web.UI

Partial Class Apps_Users
    Inherits System.Web.UI.Page


    Protected Sub btnlNew_Click(sender As Object, e As System.EventArgs) Handles btnlNew.Click
        ' No user value is sent here, unlike the edit path, only the selected type.
        Response.Redirect("ManageUser.aspx?status=" & ddlUserType.SelectedValue)
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' This runs on every request, postbacks and Ajax callbacks included; passing True ends the
        ' response, so nothing below runs for non-admins.
        If (Not User.IsInRole("admin")) Then
            Response.Redirect("~/apps/NoAccess.aspx", True)
        End If

        ' Only on first load, so the query string never overrides a choice made later; an
        ' unmatched status keeps the default item.
        If Not IsPostBack AndAlso (Request.Params("status") IsNot Nothing) Then
            Dim itm As ListItem = ddlUserType.Items.FindByValue(Request.Params("status"))
            If (itm IsNot Nothing) Then
                ' The current selection is cleared first, because a DropDownList with two selected
                ' items throws.
                ddlUserType.SelectedIndex = -1
                itm.Selected = True
            End If
        End If

    End Sub

    Protected Sub RadAjaxManager1_AjaxRequest(ByVal sender As Object, ByVal e As AjaxRequestEventArgs) Handles RadAjaxManager1.AjaxRequest
        If e.Argument = "Rebind" Then
            ' Sorting and grouping are dropped so rows come back in the data source's order.
            RadGrid1.MasterTableView.SortExpressions.Clear()
            RadGrid1.MasterTableView.GroupByExpressions.Clear()
            RadGrid1.Rebind()
        ElseIf e.Argument = "RebindAndNavigate" Then
            RadGrid1.MasterTableView.SortExpressions.Clear()
            RadGrid1.MasterTableView.GroupByExpressions.Clear()
            ' Bound first, so PageCount counts the users added since the last binding. Page indexes
            ' start at zero, so three pages give index 2.
            RadGrid1.Rebind()
            RadGrid1.MasterTableView.CurrentPageIndex = RadGrid1.MasterTableView.PageCount - 1
            RadGrid1.Rebind()
        End If
    End Sub

    Protected Sub RadGrid1_EditCommand(ByVal source As Object, ByVal e As GridCommandEventArgs) Handles RadGrid1.EditCommand
        ' The row's command argument goes as user, with the current type kept as status.
        Response.Redirect("ManageUser.aspx?user=" & e.CommandArgument & "&status=" & ddlUserType.SelectedValue)
    End Sub

End Class
