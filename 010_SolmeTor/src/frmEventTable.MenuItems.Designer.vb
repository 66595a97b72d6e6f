Partial Class frmEventTable
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnu_Op_GPSMap As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Tool_RemoveTrip As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents Timer_QHUpdate As System.Windows.Forms.Timer
    Friend WithEvents Mnu_ReportMain As System.Windows.Forms.MenuItem
    Friend WithEvents Mnu_ReportBuilder As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Tool_GpsImport As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Tool_GpsExport As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_OP_QHOptions As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_OP_QH_Pressure As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_OP_QH_Altitude As System.Windows.Forms.MenuItem
    Friend WithEvents Mnu_Tool_PhotoOverlay As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_OP_DispOverlay As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_OP_DispOverlay_PSD As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_OP_DispOverlay_SRS As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_File_Export_EventTable_TempRH As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_File_Export_Sep1 As System.Windows.Forms.MenuItem
    Friend WithEvents Mnu_HealthMonitor As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_SummarySelectByVibOrient As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_OP_QH_StaticOrientation As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_SummarySelectByPSD As System.Windows.Forms.MenuItem
End Class
