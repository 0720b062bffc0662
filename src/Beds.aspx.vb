Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
''' <summary>
''' Loads the bed rows of the Beds table into a typed dataset and shows the chosen bed or beds in a
''' label. Page_Init runs the designer setup, which wires the connection, the four SQL commands and
''' the table mapping into the adapter before Page_Load uses it. On the first request Page_Load
''' fills the dataset, keeps it in session and binds the page. On postbacks the radio list handler
''' copies the chosen item's text into the label, and the check box handler lists every checked
''' item.
''' </summary>
Public Class Beds
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Dim configurationAppSettings As System.Configuration.AppSettingsReader = New System.Configuration.AppSettingsReader
    Me.SqlSelectCommand1 = New System.Data.SqlClient.SqlCommand
    Me.conBeds = New System.Data.SqlClient.SqlConnection
    Me.SqlInsertCommand1 = New System.Data.SqlClient.SqlCommand
    Me.SqlUpdateCommand1 = New System.Data.SqlClient.SqlCommand
    Me.SqlDeleteCommand1 = New System.Data.SqlClient.SqlCommand
    Me.daBeds = New System.Data.SqlClient.SqlDataAdapter
    Me.DsBeds1 = New Ch7_With_Data_List.dsBeds
    CType(Me.DsBeds1, System.ComponentModel.ISupportInitialize).BeginInit()
    '
    'SqlSelectCommand1
    '
    Me.SqlSelectCommand1.CommandText = "SELECT BedType, BedCode, WeekendRate, WeekdayRate FROM Beds"
    Me.SqlSelectCommand1.Connection = Me.conBeds
    '
    'conBeds
    '
    Me.conBeds.ConnectionString = CType(configurationAppSettings.GetValue("conBeds.ConnectionString", GetType(System.String)), String)
    '
    'SqlInsertCommand1
    '
    Me.SqlInsertCommand1.CommandText = "INSERT INTO Beds(BedType, BedCode, WeekendRate, WeekdayRate) VALUES (@BedType, @" & _
    "BedCode, @WeekendRate, @WeekdayRate); SELECT BedType, BedCode, WeekendRate, Week" & _
    "dayRate FROM Beds WHERE (BedType = @BedType)"
    Me.SqlInsertCommand1.Connection = Me.conBeds
    Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@BedType", System.Data.SqlDbType.NVarChar, 10, "BedType"))
    Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@BedCode", System.Data.SqlDbType.NVarChar, 50, "BedCode"))
    Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@WeekendRate", System.Data.SqlDbType.Money, 8, "WeekendRate"))
    Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@WeekdayRate", System.Data.SqlDbType.Money, 8, "WeekdayRate"))
    '
    'SqlUpdateCommand1
    '
    Me.SqlUpdateCommand1.CommandText = "UPDATE Beds SET BedType = @BedType, BedCode = @BedCode, WeekendRate = @WeekendRa" & _
    "te, WeekdayRate = @WeekdayRate WHERE (BedType = @Original_BedType) AND (BedCode " & _
    "= @Original_BedCode OR @Original_BedCode IS NULL AND BedCode IS NULL) AND (Weekd" & _
    "ayRate = @Original_WeekdayRate OR @Original_WeekdayRate IS NULL AND WeekdayRate " & _
    "IS NULL) AND (WeekendRate = @Original_WeekendRate OR @Original_WeekendRate IS NU" & _
    "LL AND WeekendRate IS NULL); SELECT BedType, BedCode, WeekendRate, WeekdayRate F" & _
    "ROM Beds WHERE (BedType = @BedType)"
    Me.SqlUpdateCommand1.Connection = Me.conBeds
    Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@BedType", System.Data.SqlDbType.NVarChar, 10, "BedType"))
    Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@BedCode", System.Data.SqlDbType.NVarChar, 50, "BedCode"))
    Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@WeekendRate", System.Data.SqlDbType.Money, 8, "WeekendRate"))
    Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@WeekdayRate", System.Data.SqlDbType.Money, 8, "WeekdayRate"))
    Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_BedType", System.Data.SqlDbType.NVarChar, 10, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "BedType", System.Data.DataRowVersion.Original, Nothing))
    Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_BedCode", System.Data.SqlDbType.NVarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "BedCode", System.Data.DataRowVersion.Original, Nothing))
    Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_WeekdayRate", System.Data.SqlDbType.Money, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "WeekdayRate", System.Data.DataRowVersion.Original, Nothing))
    Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_WeekendRate", System.Data.SqlDbType.Money, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "WeekendRate", System.Data.DataRowVersion.Original, Nothing))
    '
    'SqlDeleteCommand1
    '
    Me.SqlDeleteCommand1.CommandText = "DELETE FROM Beds WHERE (BedType = @Original_BedType) AND (BedCode = @Original_Be" & _
    "dCode OR @Original_BedCode IS NULL AND BedCode IS NULL) AND (WeekdayRate = @Orig" & _
    "inal_WeekdayRate OR @Original_WeekdayRate IS NULL AND WeekdayRate IS NULL) AND (" & _
    "WeekendRate = @Original_WeekendRate OR @Original_WeekendRate IS NULL AND Weekend" & _
    "Rate IS NULL)"
    Me.SqlDeleteCommand1.Connection = Me.conBeds
    Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_BedType", System.Data.SqlDbType.NVarChar, 10, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "BedType", System.Data.DataRowVersion.Original, Nothing))
    Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_BedCode", System.Data.SqlDbType.NVarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "BedCode", System.Data.DataRowVersion.Original, Nothing))
    Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_WeekdayRate", System.Data.SqlDbType.Money, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "WeekdayRate", System.Data.DataRowVersion.Original, Nothing))
    Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_WeekendRate", System.Data.SqlDbType.Money, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "WeekendRate", System.Data.DataRowVersion.Original, Nothing))
    '
    'daBeds
    '
    Me.daBeds.DeleteCommand = Me.SqlDeleteCommand1
    Me.daBeds.InsertCommand = Me.SqlInsertCommand1
    Me.daBeds.SelectCommand = Me.SqlSelectCommand1
    Me.daBeds.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "Beds", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("BedType", "BedType"), New System.Data.Common.DataColumnMapping("BedCode", "BedCode"), New System.Data.Common.DataColumnMapping("WeekendRate", "WeekendRate"), New System.Data.Common.DataColumnMapping("WeekdayRate", "WeekdayRate")})})
    Me.daBeds.UpdateCommand = Me.SqlUpdateCommand1
    '
    'DsBeds1
    '
    Me.DsBeds1.DataSetName = "dsBeds"
    Me.DsBeds1.Locale = New System.Globalization.CultureInfo("en-US")
    CType(Me.DsBeds1, System.ComponentModel.ISupportInitialize).EndInit()

  End Sub
  Protected WithEvents radBeds As System.Web.UI.WebControls.RadioButtonList
  Protected WithEvents SqlSelectCommand1 As SqlClient.SqlCommand
  Protected WithEvents SqlInsertCommand1 As SqlClient.SqlCommand
  Protected WithEvents SqlUpdateCommand1 As SqlClient.SqlCommand
  Protected WithEvents SqlDeleteCommand1 As SqlClient.SqlCommand
  Protected WithEvents conBeds As SqlClient.SqlConnection
  ''' <summary>
  ''' Its update and delete commands match on every original column value, so a row changed by
  ''' another user since it was read matches nothing.
  ''' </summary>
  Protected WithEvents daBeds As SqlClient.SqlDataAdapter
  Protected WithEvents DsBeds1 As Ch7_With_Data_List.dsBeds
  Protected WithEvents cblBeds As System.Web.UI.WebControls.CheckBoxList
  Protected WithEvents Label1 As System.Web.UI.WebControls.Label
  Protected WithEvents lblBed As System.Web.UI.WebControls.Label

  'NOTE: The following placeholder declaration is required by the Web Form Designer.
  'Do not delete or move it.
  Private designerPlaceholderDeclaration As System.Object

  ''' <summary>
  ''' Init runs before Load, so the adapter and dataset exist when Page_Load calls Fill.
  ''' </summary>
  Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
    'CODEGEN: This method call is required by the Web Form Designer
    'Do not modify it using the code editor.
    InitializeComponent()
  End Sub

#End Region

  Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Filling and binding happen only on the first request. On postback the lists rebuild
        ' their items from view state, and binding again would replace them before the change
        ' events run, losing the selection.
        If Not IsPostBack Then
            ' Rows returned as "Table" land in the dataset's "Beds" table through the adapter's
            ' table mapping.
            daBeds.Fill(DsBeds1)
            ' DsBeds1 is recreated on every request by InitializeComponent, while the session
            ' entry keeps this filled copy.
            Session("dataset") = DsBeds1
            DataBind()
        End If
    End Sub

  Private Sub radBeds_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radBeds.SelectedIndexChanged
    ' SelectedIndex is -1 when nothing is chosen, and SelectedItem is then Nothing.
    If radBeds.SelectedIndex > -1 Then
      lblBed.Text = radBeds.SelectedItem.Text
    End If
  End Sub

  Private Sub cblBeds_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cblBeds.SelectedIndexChanged
    Dim i As Integer
    Dim li As ListItem
    ' The label is rebuilt from empty on each change, so nothing checked leaves it blank. Checking
    ' "Double" and "Twin" gives " Double Twin", with a leading space.
    lblBed.Text = ""
    For i = 0 To cblBeds.Items.Count - 1
      li = cblBeds.Items(i)
      If li.Selected Then
        lblBed.Text += " " + li.Text
      End If
      li = Nothing
    Next
    If cblBeds.SelectedIndex > -1 Then
    End If
  End Sub
End Class
