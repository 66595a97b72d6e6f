' A step-by-step wizard guides the user through replacing an instrument's batteries. StepNdx
' drives it: DisplayStep draws the text, picture and radio options for the current step, and
' DoStep runs the action of the step being left. Next runs DoStep and then advances, while Back
' only steps back and redraws, so no action is undone. BatDead and BatFullLevel keep the user's
' answers between steps, so a revisited screen shows its earlier choice. The last step sets the
' instrument clock, sends the chosen full level, refreshes IStatus, releases the instrument and
' closes the form.
Imports SaverXHardware.SaverXCom
Imports System.Threading
Public Class frmBatteryUtil
    ''' <summary>
    ''' The caller must assign this before Next is pressed on steps 2, 7 and 8, because those steps
    ''' call it.
    ''' </summary>
    Public FrmTalker As frmTalkToInstrument
    ''' <summary>
    ''' Only 100, 50 and 278 are produced, one for each radio choice on step 5. The value is passed
    ''' to SaverX_Com_ReplaceBattery on the last step.
    ''' </summary>
    Public BatFullLevel As Integer
    Public BatDead As Boolean
    ''' <summary>
    ''' The current wizard screen, from 0 to 8. Both buttons change it, and both DisplayStep and
    ''' DoStep branch on it.
    ''' </summary>
    Dim StepNdx As Integer

    Private Sub frmBatteryUtil_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Help1.HelpNamespace = HelpFile
        Help1.SetHelpNavigator(Me, HelpNavigator.Topic)
        Help1.SetHelpKeyword(Me, "/Utilities/utility_BatteryReplacement.htm")

        ' Pre-selects the first option on step 5 until the user picks another.
        BatFullLevel = 100 'default to 3X90
        BatDead = False
        StepNdx = 0
        DisplayStep()
    End Sub

    ''' <summary>
    ''' Builds the title t and body s for StepNdx and shows them in Label1 and Label2. Any step
    ''' without a Case, such as one past 8, leaves only the "Step n" title and an empty body.
    ''' </summary>
    Private Sub DisplayStep()
        Dim s As String = ""
        Dim t As String = "Step " & StepNdx.ToString

        ' Hides all options first, so each Case shows only the radio buttons it needs.
        RadioButton1.Visible = False
        RadioButton2.Visible = False
        RadioButton3.Visible = False
        Button2.Visible = True

        Select Case StepNdx
            Case 0
                t = "Start"
                Button2.Visible = False    'no back on first screen
                s = "This utility will help you replace your instrument batteries and reset the battery power meter.  "
                s &= vbCrLf & vbCrLf & " Press Next to Continue..."
                PictureBox1.Image = ImageList1.Images(3)
            Case 1
                s = "Be sure only one unit connected to the computer,  then run this utility.  If other units are attached, please disconnect them now.  "
                s &= vbCrLf & vbCrLf & "When the desired instrument is attached, press next to continue......"
                PictureBox1.Image = ImageList1.Images(0)

            Case 2
                s = "Before replacing the batteries, we want to determine if the batteries are completely drained."
                s &= vbCrLf & vbCrLf & "Please press the button on the unit and observe the LEDs.  Did you see any activity on the Monitor, Alarm, or Battery LEDs resulting from the button push?"
                s &= vbCrLf & vbCrLf & "NOTE: USB LED should be on during this process..."
                RadioButton1.Visible = True
                RadioButton2.Visible = True
                RadioButton1.Text = "Yes - I did see the Monitor, Alarm, or Battery LED blink"
                RadioButton2.Text = "No - I did not observe any activity on these LEDs"
                ' Restores the answer saved by DoStep, so going Back and then Next again keeps the
                ' earlier choice.
                If BatDead = True Then
                    RadioButton2.Checked = True
                Else
                    RadioButton1.Checked = True
                End If
                PictureBox1.Image = ImageList1.Images(1)

            Case 3
                s = "Please disconnect the USB cable from the unit."
                s &= vbCrLf & vbCrLf & " Press Next to Continue..."
                PictureBox1.Image = ImageList1.Images(2)

            Case 4
                s = "Battery Replacement  "
                s &= vbCrLf & vbCrLf & "Start by removing the screws from the battery compartment covers."
                s &= vbCrLf & vbCrLf & " Press Next to Continue..."
                PictureBox1.Image = ImageList1.Images(4)

            Case 5
                s = "With the covers off, remove and replace the batteries"
                s &= vbCrLf & vbCrLf & "Please indicate the type of batteries installed."
                s &= vbCrLf & vbCrLf & " Press Next to Continue..."
                RadioButton1.Visible = True
                RadioButton2.Visible = True
                RadioButton3.Visible = True

                Dim m1 As String = ""
                Dim m2 As String = ""
                Dim m3 As String = ""
                Dim m4 As String = ""

                ' If the instrument type matches none of these cases, m1 to m3 stay empty and the
                ' labels start with " day".
                Select Case IStatus.InstrumentType

                    Case SaverX_Com_InstrumentTypes.SaverX_Com_Type_9X30
                        m1 = "30"
                        m2 = "15"
                        m3 = "83"
                    Case SaverX_Com_InstrumentTypes.SaverX_Com_Type_3X90, SaverX_Com_InstrumentTypes.SaverX_Com_Type_9X90
                        m1 = "90"
                        m2 = "45"
                        m3 = "250"
                    Case SaverX_Com_InstrumentTypes.SaverX_Com_Type_3XD15
                        m1 = "15"
                        m2 = "7.5"
                        m3 = "40"
                End Select

                RadioButton1.Text = m1 & " day - High Capacity Lithium 9 Volt Batteries"
                RadioButton2.Text = m2 & " day - Alkaline 9 Volt Batteries"
                RadioButton3.Text = m3 & " day - Alkaline 9 Volt Battery && External Battery Pack"
                ' Maps the stored level back to its radio button. It is the reverse of the mapping
                ' in DoStep's step 5.
                If BatFullLevel = 100 Then RadioButton1.Checked = True
                If BatFullLevel = 50 Then RadioButton2.Checked = True
                If BatFullLevel = 278 Then RadioButton3.Checked = True
                PictureBox1.Image = ImageList1.Images(5)

            Case 6
                s = "Re-install the battery compartment cover plates..."
                s &= vbCrLf & vbCrLf & " Press Next to Continue..."
                PictureBox1.Image = ImageList1.Images(4)

            Case 7
                s = "Please re-connect the USB cable from the computer to the unit."
                s &= vbCrLf & vbCrLf & " Press Next to Continue..."
                ' Resets the caption when Back is pressed from step 8, which had set it to
                ' "Finish".
                Button1.Text = "Next"
                PictureBox1.Image = ImageList1.Images(0)

            Case 8
                s = "That's it! "
                s &= vbCrLf & vbCrLf & "Let's restart the instument and you are done."
                Button1.Text = "Finish"
                PictureBox1.Image = ImageList1.Images(0)

        End Select

        Label1.Text = t
        Label2.Text = s
    End Sub

    ''' <summary>
    ''' Runs the work for the step the user is leaving, before Button1_Click advances StepNdx.
    ''' </summary>
    Private Sub DoStep()
        Dim d As DateTime

        Select Case StepNdx
            Case 0
                'nothing to do...
            Case 1
                'check for desired instrument
                Select Case IStatus.InstrumentType
                    Case SaverX_Com_InstrumentTypes.SaverX_Com_Type_9X30, SaverX_Com_InstrumentTypes.SaverX_Com_Type_3X90,
                    SaverX_Com_InstrumentTypes.SaverX_Com_Type_3XD15, SaverX_Com_InstrumentTypes.SaverX_Com_Type_9X90
                        'found right for us...
                    Case Else
                        'wrong unit.....
                        MsgBox("The connected unit does not appear to be a 3X90, 3XD15, or 9X30...")
                        ' Cancels the advance that Button1_Click makes next. For example, 1
                        ' becomes 0 and then 1 again, so the wizard stays on this screen.
                        StepNdx -= 1
                End Select

            Case 2
                ' Assumes the batteries are dead unless the user reported LED activity.
                BatDead = True
                If RadioButton1.Checked = True Then BatDead = False
                If BatDead = False Then
                    ' Runs only when the unit still responds. It takes the instrument, releases it
                    ' in startup mode and stops FrmTalker's timer until step 7 turns it back on.
                    FrmTalker.GetInstrument(True)
                    FrmTalker.ReleaseInstrument(SaverX_Com_StartMode.SaverX_Com_Starup, False)
                    Thread.Sleep(0)
                    FrmTalker.Timer1.Enabled = False
                End If
            Case 3
                'nothing to do.....
            Case 4
                'nothing to do....

            Case 5
                ' Saves the option picked on step 5 as 100, 50 or 278, in the same order as the
                ' radio buttons.
                If RadioButton1.Checked = True Then BatFullLevel = 100
                If RadioButton2.Checked = True Then BatFullLevel = 50
                If RadioButton3.Checked = True Then BatFullLevel = 278

            Case 6
                'nothing to do...
            Case 7
                ' Turns FrmTalker's timer back on once the cable is reconnected, whichever way
                ' step 2 was answered.
                FrmTalker.Timer1.Enabled = True
            Case 8
                'do replace now...
                FrmTalker.GetInstrument(True)
                ' The clock is set in UTC, using the moment Finish was pressed.
                d = DateTime.UtcNow
                S.SaverX_Com_ClockSet(d)
                ' Sends the full level chosen on step 5, then reads the status into IStatus so the
                ' shared copy reflects the new batteries.
                S.SaverX_Com_ReplaceBattery(BatFullLevel)
                S.SaverX_Com_GetStatus(IStatus)
                FrmTalker.ReleaseInstrument(SaverX_Com_StartMode.SaverX_Com_ByUser, False)
                Me.Close()  'done now...
                Me.Dispose()
        End Select
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' The order matters: DoStep must see the old StepNdx, and it may lower it so that the
        ' increment after it leaves the step unchanged.
        DoStep()
        StepNdx += 1
        DisplayStep()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Only moves back and redraws, so actions already done, such as stopping the timer on step
        ' 2, stay in effect.
        StepNdx -= 1
        DisplayStep()

    End Sub
End Class
