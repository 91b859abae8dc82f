' Stand-in for the commercial Telerik.Web.UI controls: only the members that the pages use,
' built on the ASP.NET controls that do the same work.
Imports System.ComponentModel
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace Telerik.Web.UI

    ''' <summary>A paged grid: a GridView whose "Edit" row commands raise EditCommand.</summary>
    Public Class RadGrid
        Inherits GridView

        Public Event EditCommand As EventHandler(Of GridCommandEventArgs)

        <PersistenceMode(PersistenceMode.InnerProperty), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property MasterTableView As GridTableView

        Public Sub New()
            MasterTableView = New GridTableView(Me)
        End Sub

        Public Sub Rebind()
            DataBind()
        End Sub

        Protected Overrides Function OnBubbleEvent(source As Object, e As EventArgs) As Boolean
            Dim command As CommandEventArgs = TryCast(e, CommandEventArgs)
            If command IsNot Nothing AndAlso command.CommandName = "Edit" Then
                RaiseEvent EditCommand(source, New GridCommandEventArgs(command))
                Return True
            End If
            Return MyBase.OnBubbleEvent(source, e)
        End Function
    End Class

    ''' <summary>The grid's table: its columns, paging, and the sort and group expressions.</summary>
    Public Class GridTableView
        Private ReadOnly grid As RadGrid

        Public Sub New(grid As RadGrid)
            Me.grid = grid
        End Sub

        ''' <summary>
        ''' Unlike Telerik's collections, which sort and group the rows, these lists are never
        ''' applied to the grid.
        ''' </summary>
        Public ReadOnly Property SortExpressions As New List(Of String)
        Public ReadOnly Property GroupByExpressions As New List(Of String)

        <PersistenceMode(PersistenceMode.InnerProperty)>
        Public ReadOnly Property Columns As DataControlFieldCollection
            Get
                Return grid.Columns
            End Get
        End Property

        Public Property CurrentPageIndex As Integer
            Get
                Return grid.PageIndex
            End Get
            Set(value As Integer)
                grid.PageIndex = value
            End Set
        End Property

        Public ReadOnly Property PageCount As Integer
            Get
                Return grid.PageCount
            End Get
        End Property
    End Class

    Public Class GridCommandEventArgs
        Inherits CommandEventArgs

        Public Sub New(command As CommandEventArgs)
            MyBase.New(command)
        End Sub
    End Class

    Public Class GridTemplateColumn
        Inherits TemplateField
    End Class

    Public Class GridBoundColumn
        Inherits BoundField
    End Class

    ''' <summary>Raises AjaxRequest when the page is posted back with this control as the event target.</summary>
    Public Class RadAjaxManager
        Inherits Control
        Implements IPostBackEventHandler

        Public Event AjaxRequest As EventHandler(Of AjaxRequestEventArgs)

        ''' <summary>
        ''' This stub raises the event on a full-page postback, while Telerik's manager raises it on
        ''' an AJAX request.
        ''' </summary>
        Public Sub RaisePostBackEvent(eventArgument As String) Implements IPostBackEventHandler.RaisePostBackEvent
            RaiseEvent AjaxRequest(Me, New AjaxRequestEventArgs(eventArgument))
        End Sub
    End Class

    Public Class AjaxRequestEventArgs
        Inherits EventArgs

        Public ReadOnly Property Argument As String

        Public Sub New(argument As String)
            Me.Argument = argument
        End Sub
    End Class

    ''' <summary>
    ''' A plain TextBox that applies no input mask, unlike Telerik's.
    ''' </summary>
    Public Class RadMaskedTextBox
        Inherits TextBox
    End Class

End Namespace
