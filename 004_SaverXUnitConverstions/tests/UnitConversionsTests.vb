''' <summary>
''' Tests UnitConversions: SetUnit gives a quantity its label and conversion constant by mode,
''' GetUnitLabel reports a label without changing the stored unit, and the temperature routines
''' convert out of and back into the stored form for four modes. Each case pairs an ID and a mode
''' with the label and factor expected.
''' </summary>
Public Class UnitConversionsTests

    <Fact>
    Public Sub SetUnitGivesLabelAndFactor()
        Dim U As New UnitConversions
        ' Each tuple holds the ID and mode (Item1), the label (Item2) and the constant (Item3);
        ' constants are compared to 6 decimal places.
        Dim Cases = {({UnitConversions.UnitsID.A, UnitConversions.UnitAccel.MpS2}, "m/s²", 9.80665),
                     ({UnitConversions.UnitsID.V, UnitConversions.UnitVel.kmPH}, "km/h", 0.09144),
                     ({UnitConversions.UnitsID.D, UnitConversions.UnitDisp.mm}, "mm", 25.4),
                     ({UnitConversions.UnitsID.E, UnitConversions.UnitEnergy.Joules}, "J", 0.112984833),
                     ({UnitConversions.UnitsID.Speed, UnitSetting.UnitModes.Metric}, "km/h", 1.609344),
                     ({UnitConversions.UnitsID.Pressure, UnitConversions.UnitPressure.psi}, "psi", 0.0145037),
                     ({UnitConversions.UnitsID.Freq, UnitConversions.UnitFrequency.RPM}, "RPM", 60)}
        For Each C In Cases
            U.SetUnit(C.Item1(0), C.Item1(1))
            Assert.Equal(C.Item2, U.Units(C.Item1(0)).Label)
            Assert.Equal(C.Item3, U.Units(C.Item1(0)).Constant, 6)
        Next
        ' A mode the quantity lacks gets the base unit, but the mode is kept.
        U.SetUnit(UnitConversions.UnitsID.V, 9)
        ' Units(1) is read right after V was set, and shows the base label in/sec with constant 1
        ' while keeping mode 9.
        Assert.Equal({"in/sec", "1", "9"}, {U.Units(1).Label, CStr(U.Units(1).Constant), CStr(U.Units(1).UnitMode)})
    End Sub

    <Fact>
    Public Sub GetUnitLabelLeavesTheUnitAlone()
        Dim U As New UnitConversions
        ' A new instance starts at °F; asking for the °C label leaves both the label and the mode
        ' at °F.
        Assert.Equal("°C", U.GetUnitLabel(Units.Temp, UnitConversions.UnitTemp.Deg_C))
        Assert.Equal("°F", U.Units(Units.Temp).Label)
        Assert.Equal(UnitConversions.UnitTemp.Deg_F, CType(U.Units(Units.Temp).UnitMode, UnitConversions.UnitTemp))
    End Sub

    <Fact>
    Public Sub ConvertsTemperatures()
        Dim U As New UnitConversions
        ' Reading from °C, reading from °F, and a 10-degree step, for F, C, K and R.
        Dim Expected = {({212.0F, 32.0F, 18.0F}), ({100.0F, 0F, 10.0F}), ({373.15F, 273.15F, 10.0F}), ({671.67F, 491.67F, 18.0F})}
        For Mode = 0 To 3
            U.SetUnit(Units.Temp, Mode)
            Dim Out = {U.TempConv_Out(100), U.TempConvFBase_Out(32), U.TempIncreamentConv_Out(10)}
            Dim Back = {U.TempConv_In(Out(0)), U.TempConvFBase_In(Out(1)), U.TempIncreamentConv_In(Out(2))}
            For i = 0 To 2
                Assert.Equal(Expected(Mode)(i), Out(i), 2)
            Next
            ' Each output is fed back through its matching _In method, so rounding to 3 places
            ' must give back 100, 32 and 10.
            Assert.Equal({100.0F, 32.0F, 10.0F}, Back.Select(Function(V) CSng(Math.Round(V, 3))))
        Next
        ' A mode outside the four gives 0.
        U.SetUnit(Units.Temp, 7)
        Assert.Equal(0F, U.TempConv_Out(100))
    End Sub

End Class
