'Typed DataSet for the Beds table of the Cottages database, filled by daBeds in Beds.aspx.vb.
Public Class dsBeds
    Inherits System.Data.DataSet

    Public Sub New()
        MyBase.New()
        Dim tableBeds As System.Data.DataTable = Me.Tables.Add("Beds")
        tableBeds.Columns.Add("BedType", GetType(System.String))
        tableBeds.Columns.Add("BedCode", GetType(System.String))
        tableBeds.Columns.Add("WeekendRate", GetType(System.Decimal))
        tableBeds.Columns.Add("WeekdayRate", GetType(System.Decimal))
        tableBeds.PrimaryKey = New System.Data.DataColumn() {tableBeds.Columns("BedType")}
    End Sub
End Class
