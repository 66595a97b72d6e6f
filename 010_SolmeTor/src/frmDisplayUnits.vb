' Lets the user pick display units for seven measured quantities. On load, each drop-down list is
' filled with the unit labels for its quantity, and the list then shows the current mode stored in
' U.Units. Button1 and Button3 pass each list's selected index back through U.SetUnit and redraw
' all of frmMain's graphs. Only Button1 then closes the form, while Button2 closes it without
' applying anything.
Imports System.Math
Public Class frmDisplayUnits

    'Accel = 0, Velocity = 1, Displacement = 2, Freq = 3, Angle = 4, Time = 5
    'Temperature = 6, Rate = 7, Speed = 8, Pressure = 9, Altitude = 10
    Public FormHasLoaded As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub frmDisplayUnits_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' FormHasLoaded stays False while the lists are filled and their selections set, and
        ' becomes True only after this.
        FormHasLoaded = False
        ' This has to run before the SelectedIndex assignments below, because a combo box throws
        ' if the index is outside the items it already holds.
        Add_DDL_Units()
        DDL_Unit_A.SelectedIndex = U.Units(0).UnitMode
        DDL_Unit_V.SelectedIndex = U.Units(1).UnitMode
        DDL_Unit_D.SelectedIndex = U.Units(2).UnitMode
        DDL_Unit_T.SelectedIndex = U.Units(6).UnitMode
        DDL_Unit_Speed.SelectedIndex = U.Units(8).UnitMode
        DDL_Unit_Pressure.SelectedIndex = U.Units(9).UnitMode
        DDL_Unit_Altitude.SelectedIndex = U.Units(10).UnitMode
        FormHasLoaded = True
    End Sub

    ''' <summary>
    ''' The quantity numbers passed here match those used on load, so each list writes back to the
    ''' same unit slot it was read from.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click, Button3.Click
        U.SetUnit(0, DDL_Unit_A.SelectedIndex)
        U.SetUnit(1, DDL_Unit_V.SelectedIndex)
        U.SetUnit(2, DDL_Unit_D.SelectedIndex)
        U.SetUnit(6, DDL_Unit_T.SelectedIndex)
        U.SetUnit(8, DDL_Unit_Speed.SelectedIndex)
        U.SetUnit(9, DDL_Unit_Pressure.SelectedIndex)
        U.SetUnit(10, DDL_Unit_Altitude.SelectedIndex)
        frmMain.GraphRefreshAll()
        ' Both buttons share this handler, so Button3 applies the change but leaves the form open.
        If sender Is Button1 Then Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Add_DDL_Units()
        'fill up combo boxes
        'Accel = 0, Velocity = 1, Displacement = 2, Freq = 3, Angle = 4, Time = 5
        'Temperature = 6, Rate = 7, Speed = 8, Pressure = 9, Altitude = 10
        Dim i As Integer
        Dim Factor As Double
        Dim Units As String = ""

        With DDL_Unit_A
            For i = 0 To 1
                ' Labels are added in mode order, so item i is the label for mode i and
                ' SelectedIndex can serve directly as the mode. For example, the acceleration list
                ' has two entries, for modes 0 and 1.
                U.UnitMode_Decode(0, i, Factor, Units)
                .Items.Add(Units)
            Next i
        End With

        With DDL_Unit_V
            For i = 0 To 5
                U.UnitMode_Decode(1, i, Factor, Units)
                .Items.Add(Units)
            Next i
        End With

        With DDL_Unit_D
            For i = 0 To 4
                U.UnitMode_Decode(2, i, Factor, Units)
                .Items.Add(Units)
            Next i
        End With

        With DDL_Unit_T
            For i = 0 To 1
                U.UnitMode_Decode(6, i, Factor, Units)
                .Items.Add(Units)
            Next i
        End With

        With Me.DDL_Unit_Speed
            For i = 0 To 1
                U.UnitMode_Decode(8, i, Factor, Units)
                .Items.Add(Units)
            Next i
        End With

        With DDL_Unit_Pressure
            ' Pressure and velocity offer six modes, displacement offers five, and the other lists
            ' offer two.
            For i = 0 To 5
                U.UnitMode_Decode(9, i, Factor, Units)
                .Items.Add(Units)
            Next i
        End With

        With Me.DDL_Unit_Altitude
            For i = 0 To 1
                U.UnitMode_Decode(10, i, Factor, Units)
                .Items.Add(Units)
            Next i
        End With

    End Sub

End Class
