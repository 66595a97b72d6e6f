Imports System.IO

Public Class frmTalkToInsterment_SendSetup
    '... Holds the status of the results of the Start Record Requester
    Public RtnStatus As Integer    '... Holds the results of COMMs to Instrument.
    Public Cancel As Boolean = False
    Public TargetInstrument As Integer

    Private Sub frmTalkToInsterment_SendSetup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '... Load the ComboxBox DropDown Items  ...
        ComboBox1.Items.Add("Automatic Start - after setup is sent to instrument")
        ComboBox1.Items.Add("Pushbutton Start - Delay start until Button Pressed")
        ComboBox1.Items.Add("Delay Time - Delay start until specified time")
        '... Set the index
        ComboBox1.SelectedIndex = 0
        ' Earlier days cannot be picked, though an earlier time today still can.
        DateTimePicker1.MinDate = DateAndTime.Today

        '... InitializeComponent ( regarding Help File )
        Help1.HelpNamespace = HelpFile
        Help1.SetHelpNavigator(Me, HelpNavigator.Topic)
        Help1.SetHelpKeyword(Me, "/Setup/Setup_SendSetup.htm")    '... Form Start Record

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

        '.... Check for Delay Time
        If (ComboBox1.SelectedIndex = 2) Then
            DateTimePicker1.Enabled = True
        Else
            DateTimePicker1.Enabled = False
        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Status As Integer           '... Function Call Returns.
        Dim DateTime_IQ As DateTime     '... Time IQ gets set to
        Dim DateTime_Now As DateTime    '... Now (for set clock)

        Dim AttachData() As Byte         '... Attachment Data
        Dim FNamePath_I As String
        Dim FNamePath_F As String

        ' Keeps a second OK press out while the blocking instrument calls run; restored at 286.
        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        ' StartMethod is the list index, so the item order added in Load (0 automatic, 1
        ' pushbutton, 2 delay) must stay as it is.
        S.SetupGen.StartMethod = ComboBox1.SelectedIndex
        ' The picker value is read whatever start method is chosen, and is treated as local time
        ' when converted to UTC.
        DateTime_IQ = DateTimePicker1.Value
        ''... Take the time from the user and convert it the UTC Time ( => Time_IQ )
        DateTime_IQ = DateTime_IQ.ToUniversalTime()

        ' Types 50 and 51 send the setup in parts; every other type sends one built attachment.
        Select Case TargetInstrument
            Case 50, 51
                Dim SampleEventVal(1) As Single     '... Should be Integer 
                '... Check for Event Possible on Saver-AT. 
                ' Note: Array is a dummy as we are only interested in Sound Event 
                ' May be improved to show possible events for Sig and Timer.
                Status = S.SaverX_EventsPossible_AT(SampleEventVal(0), SampleEventVal(1))

                ' Sounds Event Possible
                S.SetupGen.SigMaxEventCnt = SampleEventVal(0)       ' Max Sample (Sound) Events
                S.SetupGen.TimerMaxEventCnt = SampleEventVal(1)     ' Max Timer (Request) Events

                ' Check that Setup Image files exists ... 
                FNamePath_I = S.TripText.ImageFile1
                If FNamePath_I = "" Then GoTo SkipProcess1
                ' The last three characters of the stored name become the extension, e.g.
                ' "trip.jpg" gives "ImageFile1.jpg" in the current directory; a name shorter than
                ' three characters throws.
                FNamePath_F = "ImageFile1." & FNamePath_I.Substring(FNamePath_I.Length - 3, 3)
                If File.Exists(FNamePath_F) = False Then
                    Status = MsgBox("Unable to find Image 1 Attachment: " & FNamePath_I, MsgBoxStyle.Information)
                    ' Clearing the name here, before the save and the send block, keeps the
                    ' missing image out of both the saved setup and the transfer.
                    S.TripText.ImageFile1 = ""
                End If
SkipProcess1:
                '... Image File 2 
                FNamePath_I = S.TripText.ImageFile2
                If FNamePath_I = "" Then GoTo SkipProcess2
                FNamePath_F = "ImageFile2." & FNamePath_I.Substring(FNamePath_I.Length - 3, 3)
                If File.Exists(FNamePath_F) = False Then
                    Status = MsgBox("Unable to find Image 2 Attachment: " & FNamePath_I, MsgBoxStyle.Information)
                    S.TripText.ImageFile2 = ""
                End If
SkipProcess2:
                '... Save Setup to File ...
                Call FileSetupSaveXML(FNameDefaultSetup, S, SHM_BELMEZA, SHM_Gen, SHM_Gen_TRHPressure)

                '... Read the setup stored in "FNameDefaultSetup"
                AttachData = System.IO.File.ReadAllBytes(FNameDefaultSetup)

                Status = S.SaverX_Com_SetupSend_AT_note(AttachData)
                Dim AttachFailed As Boolean = (Status = 0)
                '... Send Image 1 and Image 2
                ' Image 1 ------------------------------------------------------------------------------------------------------------
                FNamePath_I = S.TripText.ImageFile1
                If FNamePath_I <> "" Then               'Is there Attachment.
                    FNamePath_F = "ImageFile1." & FNamePath_I.Substring(FNamePath_I.Length - 3, 3)
                    AttachData = System.IO.File.ReadAllBytes(FNamePath_F)
                    Status = S.SaverX_Com_SetupSend_AT_img1(AttachData)
                    If Status = 0 Then AttachFailed = True
                End If
                ' Image 2 -------------------------------------------------------------------------------------------------------------
                FNamePath_I = S.TripText.ImageFile2
                If FNamePath_I <> "" Then               'Is there Attachment.
                    FNamePath_F = "ImageFile2." & FNamePath_I.Substring(FNamePath_I.Length - 3, 3)
                    AttachData = System.IO.File.ReadAllBytes(FNamePath_F)
                    Status = S.SaverX_Com_SetupSend_AT_img2(AttachData)
                    If Status = 0 Then AttachFailed = True
                End If
                ' The setup is sent even when an attachment failed, but then RtnStatus is 0 so
                ' the failure is reported.
                Status = S.SaverX_Com_SetupSend_AT_send(DateTime_IQ)
                If AttachFailed Then Status = 0
                RtnStatus = Status
                Exit Select
            Case Else
                Dim SampleEventVal(1) As Single     '... Should be Integer 
                ' The last argument reduces to FlashMem_Size * 16 and, because "/" is used, is a
                ' Double; for example 512 gives 512 * 1024 * 16 / 1024 = 8192.
                Status = S.SaverX_EventsPossible(S.SetupGen.SigMemoryPrecentage, 262144, ReservedBinSize, SampleEventVal(0), SampleEventVal(1), IStatus.InstrumentType, (CDbl(IStatus.FlashMem_Size) * 1024 * 16 / 1024))
                S.SetupGen.SigMaxEventCnt = SampleEventVal(0)       ' Max Sample (Sound) Events
                S.SetupGen.TimerMaxEventCnt = SampleEventVal(1)     ' Max Timer (Request) Events
                ' Set before FileSetupSaveXML so the saved setup carries these values.
                S.SetupGen.SigTempRH = 2.0
                S.SetupGen.TimerTempRH = 2.0

                ' Check that Setup Image files exists for SaverX_XT instruments ... 
                FNamePath_I = S.TripText.ImageFile1
                If FNamePath_I = "" Then GoTo SkipProcess3
                FNamePath_F = "ImageFile1." & FNamePath_I.Substring(FNamePath_I.Length - 3, 3)
                If File.Exists(FNamePath_F) = False Then
                    Status = MsgBox("Unable to find Image 1 Attachment: " & FNamePath_I, MsgBoxStyle.Information)
                    S.TripText.ImageFile1 = ""
                End If
SkipProcess3:
                '... Image File 2 
                FNamePath_I = S.TripText.ImageFile2
                If FNamePath_I = "" Then GoTo SkipProcess4
                FNamePath_F = "ImageFile2." & FNamePath_I.Substring(FNamePath_I.Length - 3, 3)
                If File.Exists(FNamePath_F) = False Then
                    Status = MsgBox("Unable to find Image 2 Attachment: " & FNamePath_I, MsgBoxStyle.Information)
                    S.TripText.ImageFile2 = ""
                End If
SkipProcess4:
                Call FileSetupSaveXML(FNameDefaultSetup, S, SHM_BELMEZA, SHM_Gen, SHM_Gen_TRHPressure)
                Dim AttachData_XT(0) As Byte
                Call AttachmentBuildFromFiles(AttachData_XT)
                Dim SetupSize As Integer
                SetupSize = AttachData_XT.Length

                ' Set Time Instrument Clock to UTC time
                If CheckBox1.Checked = True Then
                    ' The clock is set in UTC to match the start time converted at 177.
                    DateTime_Now = DateTime.UtcNow
                    Status = S.SaverX_Com_ClockSet(DateTime_Now)
                End If
                '... If Bluetooth Phone.
                If (S.SetupGen.AuxDevices And 2 And S.SetupGen.SMSPhoneNumber <> "") Then
                    Status = S.SaverX_Com_CellPhoneSet(S.SetupGen.SMSPhoneNumber & ChrW(0))
                End If
                ' Set only after the setup file is saved at 260, so the saved file keeps its
                ' earlier DataFormat while the value in S changes.
                S.SetupGen.DataFormat = 1       ' FYI: Only reading from files is allowed.
                Status = 0
                ' Calls SetupSend up to five times, stopping at the first nonzero status; that
                ' status, or 0 after five calls, goes to RtnStatus.
                For X As Integer = 1 To 5
                    Status = S.SaverX_Com_SetupSend(DateTime_IQ, AttachData_XT(0), SetupSize, ReservedBinSize)
                    If 0 <> Status Then Exit For
                Next
                RtnStatus = Status
        End Select

        Beep()
        Me.Cursor = Cursors.Default
        Me.Enabled = True
        ' OK is returned whatever the instrument status; callers must check RtnStatus.
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Cancel = True
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
