''' <summary>
''' Shows the status read from the attached unit. With ReadClock = -1 (SaverX units) the
''' instrument clock is read again every second while the dialog is open.
''' </summary>
Public Class frmInstStatus

    ''' <summary>
    ''' Must be set before Load. -1 enables the per-second clock refresh, and any other value leaves
    ''' the displayed time fixed.
    ''' </summary>
    Public ReadClock As Integer

    ''' <summary>
    ''' This keeps the time row so Timer1 can rewrite its second column without rebuilding the list.
    ''' </summary>
    Dim ClockItem As ListViewItem

    Public Sub DisplayStatus(ByVal IStatus As SaverXHardware.SaverXCom.SaverX_Type_Status)
        Dim PCPL_Threshold As Single
        Dim InstrumentType As String = ""
        Dim InstrumentInterfaceType As Integer
        ' InstrumentTypeDetails fills the three locals, but only the type name is displayed.
        S.InstrumentTypeDetails(IStatus.InstrumentType, PCPL_Threshold, InstrumentType, InstrumentInterfaceType)

        ' Clearing first makes a second DisplayStatus call replace the rows rather than append
        ' them, and it points ClockItem at the new row.
        ListView1.Items.Clear()
        With IStatus
            AddItem("Instrument Type", InstrumentType)
            AddItem("Instrument ID", .InstrumentID)
            AddItem("Firmware Rev", .RevFirmware)
            AddItem("Boot Code Rev", .RevBootCode)
            AddItem("Hardware Rev", .RevHardware)
            ClockItem = AddItem("Instrument Time", .InstrumentTime.ToString)
            AddItem("Battery Date", .BatteryDate.ToShortDateString)
            AddItem("Battery Level", .BatteryLevel & " %")
            AddItem("Signal Events", .Event_SigMode_Cur & " of " & .Event_SigMode_Max)
            AddItem("Timer Events", .Event_TimerMode_Cur & " of " & .Event_TimerMode_Max)
            AddItem("Run Status", .RunDataStatus)
            AddItem("Flash Memory Size", .FlashMem_Size)
        End With
    End Sub

    Private Function AddItem(ByVal Name As String, ByVal Value As String) As ListViewItem
        ' Each row holds the name and value columns. The item is returned so the caller can keep
        ' it, as is done for the clock row.
        Return ListView1.Items.Add(New ListViewItem(New String() {Name, Value}))
    End Function

    Private Sub frmInstStatus_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Timer1.Enabled = (ReadClock = -1)
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim IDate As Date
        ' The row changes only when the read returns nonzero and DisplayStatus has already created
        ' it; otherwise the previous time stays.
        If S.SaverX_Com_ClockRead(IDate) <> 0 AndAlso ClockItem IsNot Nothing Then
            ClockItem.SubItems(1).Text = IDate.ToString
        End If
    End Sub

    Private Sub frmInstStatus_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Stopping the timer here ends the instrument clock reads once the dialog closes.
        Timer1.Enabled = False
    End Sub

End Class
