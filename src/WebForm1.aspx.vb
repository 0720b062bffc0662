Imports System.Web.UI
Imports System.Web.UI.WebControls

Public Class WebForm1
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents dlRooms As System.Web.UI.WebControls.DataList
    Protected WithEvents Label1 As System.Web.UI.WebControls.Label
    Protected WithEvents lblBedCode As System.Web.UI.WebControls.Label
    Protected WithEvents HyperLink1 As System.Web.UI.WebControls.HyperLink
    Protected WithEvents hylRoomsinGrid As System.Web.UI.WebControls.HyperLink

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Dim dsRoomDT As DataSet

    'Setup object 
    Dim objData As New RoomBed()

    ''' <summary>
    ''' There is no postback check, so the database is queried on every request.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here

        'Get data by calling function GoGet() of the RoomBed component
        dsRoomDT = objData.GoGet()

        'Set session variable dsRooms to hold dataset
        Session("dsRooms") = dsRoomDT

        'Datasource for grid is dataset 'dsRoomDT'
        dlRooms.DataSource = dsRoomDT

        'Databind to populate the grid
        DataBind()
    End Sub

    Private Sub dlRooms_ItemCommand(ByVal source As System.Object, ByVal e As System.Web.UI.WebControls.DataListCommandEventArgs) Handles dlRooms.ItemCommand

        'Declare the variables for the DataSet and the current row
        Dim dsCurrentRow As Object
        ' This local hides the page field of the same name.
        Dim dsRoomDT As DataSet

        Select Case e.CommandName

            Case "Room"

                'First of all - we need to re-establish our connection to the dataset
                dsRoomDT = CType(Session("dsRooms"), DataSet)

                ' ItemIndex is used as the row position, which holds only while the list shows one
                ' item per table row in the table's order.
                dsCurrentRow = dsRoomDT.Tables("Rooms").Rows(e.Item.ItemIndex)
                ' A null BedCode comes back as DBNull, whose ToString gives an empty string.
                lblBedCode.Text = dsCurrentRow("BedCode").ToString

        End Select
    End Sub

    Private Sub daRooms_RowUpdated(ByVal sender As Object, ByVal e As System.Data.SqlClient.SqlRowUpdatedEventArgs)

    End Sub

End Class
