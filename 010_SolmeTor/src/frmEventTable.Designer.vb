Partial Class frmEventTable
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

	Friend WithEvents GraphDrop As System.Windows.Forms.PictureBox
	Friend WithEvents GraphTime3 As System.Windows.Forms.PictureBox
	Friend WithEvents GraphQH As System.Windows.Forms.PictureBox
	Friend WithEvents Photo2 As System.Windows.Forms.PictureBox
	Friend WithEvents Photo1 As System.Windows.Forms.PictureBox
	Friend WithEvents Mnu_OP_DispalyUnits As System.Windows.Forms.MenuItem
	Friend WithEvents TimerTable As System.Windows.Forms.Timer
	Friend WithEvents Graph_ShockSum As System.Windows.Forms.PictureBox
	Friend WithEvents Graph_DropSum As System.Windows.Forms.PictureBox
	Friend WithEvents Graph_VibSum As System.Windows.Forms.PictureBox
	Friend WithEvents mnu_AnalysisMain As System.Windows.Forms.MenuItem
	Friend WithEvents mnu_SummaryMain As System.Windows.Forms.MenuItem
	Friend WithEvents mnu_SummarySelect As System.Windows.Forms.MenuItem
	Friend WithEvents mnu_ToolMain As System.Windows.Forms.MenuItem
	Friend WithEvents mnu_Tool_EventType_Set As System.Windows.Forms.MenuItem
	Friend WithEvents mnu_Tool_EventType_Reset As System.Windows.Forms.MenuItem
	Friend WithEvents mnu_Tool_EventType As System.Windows.Forms.MenuItem
	Friend WithEvents Mnu_Tool_EventTag_Add As System.Windows.Forms.MenuItem
	Friend WithEvents Mnu_Tool_EventTag_Remove As System.Windows.Forms.MenuItem
	Friend WithEvents mnu_Tool_EventTag As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
	Friend WithEvents mnu_Tool_SetupExtract As System.Windows.Forms.MenuItem
	Friend WithEvents mnu_Tool_EventPhoto_Add As System.Windows.Forms.MenuItem
	Friend WithEvents mnu_Tool_EventPhoto_Remove As System.Windows.Forms.MenuItem
	Friend WithEvents mnu_Tool_EventPhoto As System.Windows.Forms.MenuItem
	Friend WithEvents Panel3 As System.Windows.Forms.Panel
	Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
	Friend WithEvents ZoomBar As System.Windows.Forms.TrackBar
	Friend WithEvents Panel4 As System.Windows.Forms.Panel
	Friend WithEvents mnu_OP_ProcessDefaults As System.Windows.Forms.MenuItem
	Friend WithEvents MnuAnalysis_GPS As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
	Friend WithEvents mnu_OptionsMain As System.Windows.Forms.MenuItem
	Friend WithEvents mnu_FileMain As System.Windows.Forms.MenuItem
	Friend WithEvents mnu_File_Print As System.Windows.Forms.MenuItem
	Friend WithEvents mnu_File_Export As System.Windows.Forms.MenuItem
	Friend WithEvents TimerFormLoad As System.Windows.Forms.Timer
	Friend WithEvents Mnu_Op_PSD As System.Windows.Forms.MenuItem
	Friend WithEvents mnu_Tool_EventPhoto_separator As System.Windows.Forms.MenuItem
	Friend WithEvents mnu_Tool_EventPhoto_Import As System.Windows.Forms.MenuItem
	Friend WithEvents LabelAngle1 As LabelAngle.LabelAngle
	Friend WithEvents LabelAngle2 As LabelAngle.LabelAngle
	Friend WithEvents LabelAngle3 As LabelAngle.LabelAngle
	Friend WithEvents LabelAngle4 As LabelAngle.LabelAngle
	Friend WithEvents LabelAngle5 As LabelAngle.LabelAngle
	Friend WithEvents LabelAngle6 As LabelAngle.LabelAngle
	Friend WithEvents LabelAngle7 As LabelAngle.LabelAngle
	Friend WithEvents LabelAngle8 As LabelAngle.LabelAngle
	Friend WithEvents LabelAngle9 As LabelAngle.LabelAngle
	Friend WithEvents LabelAngle10 As LabelAngle.LabelAngle
	Friend WithEvents LabelAngle11 As LabelAngle.LabelAngle
	Friend WithEvents LabelAngleQH As LabelAngle.LabelAngle
	Friend WithEvents mnu_File_Export_EventTable As System.Windows.Forms.MenuItem
	Friend WithEvents mnu_File_Export_Events As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
	Friend WithEvents Help1 As System.Windows.Forms.HelpProvider
	Friend WithEvents mnu_Help_Index As System.Windows.Forms.MenuItem
	Friend WithEvents mnu_Help_Search As System.Windows.Forms.MenuItem
	Friend WithEvents mnu_Help_Contents As System.Windows.Forms.MenuItem
	Friend WithEvents mnu_File_Sep1 As System.Windows.Forms.MenuItem
	Friend WithEvents mnu_File_Exit As System.Windows.Forms.MenuItem
	Friend WithEvents mnu_Op_Sep1 As System.Windows.Forms.MenuItem
	Friend WithEvents mnu_Op_Sep2 As System.Windows.Forms.MenuItem
#End Region

End Class
