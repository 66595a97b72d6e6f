' Main window instrument jobs with simulated units (SAVER_SIM_UNITS), the drivers started as Sub Main
' starts them.
Public Class InstrumentJobTests
    Implements IDisposable

    Private Shared ReadOnly App As Reflection.Assembly = GetType(frmTalkToInstrument).Assembly
    ''' <summary>
    ''' The trailing slash lets callers append file names directly, and the GUID gives each test
    ''' instance its own folder.
    ''' </summary>
    Private ReadOnly Work As String = Path.Combine(Path.GetTempPath, "SolmeTor." & Guid.NewGuid.ToString("N")) & "/"
    Private S As SaverXHardware.SaverXCom

    Private Sub Start(Units As String)
        Directory.CreateDirectory(Work)
        ' The unit list is set before the SaverXCom is created and before SaverX_DLL(1, 0) starts
        ' the drivers.
        Environment.SetEnvironmentVariable("SAVER_SIM_UNITS", Units)
        S = New SaverXHardware.SaverXCom
        S.SetupGen.DLLpath = AppDomain.CurrentDomain.BaseDirectory
        SetG("S", S)
        ' The default setup file lives inside Work, so Dispose's recursive delete removes it too.
        SetG("FNameDefaultSetup", Work & "SaverXSetup.SXs")
        S.SaverX_DLL(1, 0)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stops what Start's SaverX_DLL(1, 0) began, before the folder is deleted.
        S.SaverX_DLL(0, 0)
        Directory.Delete(Work, True)
    End Sub

    ' Job 26: Read Back Calibration Certificate writes the unit's certificate PDF.
    <Fact>
    Public Sub ReadsTheATCertificate()
        Start("AT")
        S.SaverX_Unit_Connect(0, 0)
        ' The method is shared, so Invoke takes Nothing as its target; the arguments are unit 0
        ' and the output path.
        Dim Read = App.GetType("SolmeTor.SaverX_Module2").GetMethod("GetInstrumentCertificate")
        Assert.True(Read.Invoke(Nothing, New Object() {0, Work & "c.pdf"}))
        ' "%PDF" is the header every PDF file begins with.
        Assert.StartsWith("%PDF", File.ReadAllText(Work & "c.pdf"))
    End Sub

    ' Form2's Set Cell Config after the connected AT unit is unplugged: the failed write is shown,
    ' not passed over as applied.
    <Fact>
    Public Sub ShowsAFailedCellConfigWrite()
        Start("AT")
        S.SaverX_Unit_Connect(0, 0)
        ' Clearing the list after the connect leaves the unit connected but no longer simulated.
        Environment.SetEnvironmentVariable("SAVER_SIM_UNITS", "")
        Dim F As New Form2
        F.Show()
        Dim Shown As New List(Of String)
        ' The message box is modal, so this 50 ms timer records each box's text and clicks its
        ' first button; without it the click would block.
        Using Answer As New Timer With {.Interval = 50, .Enabled = True}
            AddHandler Answer.Tick, Sub()
                                        For Each M In Application.OpenForms.Cast(Of Form).Where(Function(X) X.GetType.Name = "MessageBoxForm").ToList
                                            Shown.Add(M.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(M))
                                            M.Controls.OfType(Of Button).First.PerformClick()
                                        Next
                                    End Sub
            DirectCast(F.Controls.Find("btn_SetCfgCell", True)(0), Button).PerformClick()
        End Using
        F.Close()
        Assert.Equal(1, Shown.Count)
        Assert.StartsWith("SaverAPI.SaverError: ", Shown(0))
    End Sub
End Class
