''' <summary>
''' The data set of frmNetworkDirectView: one row per unit (DTnetUnit) and one per network event
''' (DTnetEvent), related by unitID. Columns are in the order the form adds its rows.
''' </summary>
Public Class DSnetEvent
    Inherits DataSet

    Public ReadOnly DTnetUnit As New DataTable("DTnetUnit")
    Public ReadOnly DTnetEvent As New DataTable("DTnetEvent")

    Public Sub New()
        DataSetName = "DSnetEvent"
        With DTnetUnit.Columns
            .Add("unitID", GetType(String))
            .Add("SerialNumber", GetType(String))
            .Add("Hour", GetType(String))
        End With
        With DTnetEvent.Columns
            .Add("ListID", GetType(Integer))
            .Add("unitID", GetType(String))
            .Add("eventID", GetType(Integer))
            .Add("EventTime", GetType(Date))
            .Add("SubSeconds", GetType(Integer))
            .Add("peakG", GetType(Single))
            .Add("batteryPercent", GetType(Single))
            .Add("Temperature", GetType(Single))
            .Add("RH", GetType(Single))
            .Add("Pressure", GetType(Single))
            .Add("Environment", GetType(String))
            ' GPS values are text, "---" when the event has no fix.
            .Add("Lattitude", GetType(String))
            .Add("Longitude", GetType(String))
            .Add("Altitude", GetType(String))
            .Add("Speed", GetType(String))
            .Add("Heading", GetType(String))
            .Add("gpsValid", GetType(Boolean))
        End With
        Tables.Add(DTnetUnit)
        Tables.Add(DTnetEvent)
        ' No constraints, so ClearAll can clear the units before their events.
        Relations.Add("DTnetUnit_DTnetEvent", DTnetUnit.Columns("unitID"), DTnetEvent.Columns("unitID"), False)
        ' unitID holds the unit's nickname; UnitID (the case tells them apart) its serial number.
        DTnetEvent.Columns.Add("UnitID", GetType(String), "Parent.SerialNumber")
    End Sub

End Class
