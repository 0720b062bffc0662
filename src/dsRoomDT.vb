'Typed DataSet for the Rooms table of the Cottages database, filled by daRoomDT in RoomBed.vb.
Public Class dsRoomDT
    Inherits System.Data.DataSet

    Public Sub New()
        MyBase.New()
        Dim tableRooms As System.Data.DataTable = Me.Tables.Add("Rooms")
        tableRooms.Columns.Add("Room", GetType(System.String))
        tableRooms.Columns.Add("BedCode", GetType(System.String))
        tableRooms.Columns.Add("Jacuzzi", GetType(System.Boolean))
        tableRooms.Columns.Add("Private Access", GetType(System.Boolean))
        tableRooms.Columns.Add("Fireplace", GetType(System.Boolean))
        tableRooms.PrimaryKey = New System.Data.DataColumn() {tableRooms.Columns("Room")}
    End Sub
End Class
