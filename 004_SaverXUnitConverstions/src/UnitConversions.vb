''' <summary>
''' Keeps one selected display unit for each measured quantity and converts values between a fixed
''' base unit and that selection. The Units array is indexed by UnitsID. SetUnit stores a mode and
''' then has UnitMode_Decode fill in that entry's scale constant and label, so the three fields stay
''' in step. The constructor does this for every index before any caller reads them. Temperature has
''' its own functions that read the mode of entry 6 (UnitsID.T) instead of a constant, because
''' temperature scales differ by an offset as well as a factor. GetUnitLabel finds the label for any
''' mode without changing the stored selection.
''' </summary>
Public Class UnitConversions

    ''' <summary>
    ''' Fifteen entries, indexes 0 to 14, one for each UnitsID member from A = 0 to Angular_V = 14.
    ''' An index outside that range throws when SetUnit or GetUnitLabel reaches the array.
    ''' </summary>
    Public Units(14) As UnitTable


    ''' <summary>
    ''' Holds one quantity's current selection. UnitMode is the chosen member of that quantity's
    ''' enum, Constant is how many of the chosen unit make one base unit, and Label is the text
    ''' shown beside values. Constant and Label are written only through UnitMode_Decode.
    ''' </summary>
    Public Structure UnitTable
        Public UnitID As Integer
        Public UnitMode As Integer
        Public Constant As Double
        Public Label As String
    End Structure

#Region "Temperature Conversions"
    ''' <summary>
    ''' Converts a temperature difference, not a reading, from Celsius to the selected unit, so no
    ''' 32 or 273.15 offset applies. A rise of 10 °C becomes 18 in Fahrenheit or Rankine and stays
    ''' 10 in Celsius or Kelvin. A mode outside 0 to 3 matches no case, and the function returns 0.
    ''' </summary>
    Public Function TempIncreamentConv_Out(ByVal InValue As Single) As Single
        Select Case Units(6).UnitMode
            Case UnitTemp.Deg_F
                Return (InValue * 9 / 5)
            Case UnitTemp.Deg_C
                Return InValue
            Case UnitTemp.Deg_K
                Return InValue
            Case UnitTemp.Deg_R
                Return (InValue * 1.8)
        End Select

    End Function

    ''' <summary>
    ''' Reverses TempIncreamentConv_Out, turning a difference in the selected unit back into
    ''' Celsius. An 18 °F difference becomes 18 / 1.8 = 10, and Celsius and Kelvin differences pass
    ''' through unchanged.
    ''' </summary>
    Public Function TempIncreamentConv_In(ByVal InValue As Single) As Single
        Select Case Units(6).UnitMode
            Case UnitTemp.Deg_F
                Return InValue / 1.8
            Case UnitTemp.Deg_C
                Return InValue
            Case UnitTemp.Deg_K
                Return InValue
            Case UnitTemp.Deg_R
                Return (InValue * (5 / 9))
        End Select
    End Function

    ''' <summary>
    ''' Converts a Celsius reading to the selected unit, applying both the factor and the offset.
    ''' For 100 °C it returns 212 in Fahrenheit, 373.15 in Kelvin, (100 + 273.15) × 1.8 = 671.67 in
    ''' Rankine, or 100 in Celsius.
    ''' </summary>
    Public Function TempConv_Out(ByVal InValue As Single) As Single
        Select Case Units(6).UnitMode
            Case UnitTemp.Deg_F
                Return (InValue * 9 / 5) + 32
            Case UnitTemp.Deg_K
                Return (InValue + 273.15)
            Case UnitTemp.Deg_R
                Return ((InValue + 273.15) * 1.8)
            Case UnitTemp.Deg_C
                Return InValue
        End Select

    End Function

    ''' <summary>
    ''' Reverses TempConv_Out, giving Celsius from a reading in the selected unit. 212 °F gives (212
    ''' − 32) / 1.8 = 100, and 671.67 °R gives 671.67 × 5/9 − 273.15 = 100. Calling TempConv_Out and
    ''' then this function gives back the starting value, within Single rounding.
    ''' </summary>
    Public Function TempConv_In(ByVal InValue As Single) As Single
        Select Case Units(6).UnitMode
            Case UnitTemp.Deg_F
                Return (InValue - 32) / 1.8
            Case UnitTemp.Deg_K
                Return (InValue - 273.15)
            Case UnitTemp.Deg_R
                Return (((InValue * (5 / 9)) - 273.15))
            Case UnitTemp.Deg_C
                Return InValue
        End Select
    End Function
    ''' <summary>
    ''' Does the same job as TempConv_Out but with Fahrenheit as the base, going through the
    ''' absolute offset 459.67 for Kelvin and Rankine. 212 °F gives 100 °C, 671.67 °R, and (212 +
    ''' 459.67) × 5/9 = 373.15 K. Both function pairs read the same mode, so a caller should use one
    ''' base throughout.
    ''' </summary>
    Public Function TempConvFBase_Out(ByVal InValue As Single) As Single 'OUT is all modes FROM Deg F
        Select Case Units(6).UnitMode
            Case UnitTemp.Deg_F
                Return (InValue)
            Case UnitTemp.Deg_C
                Return ((InValue - 32) / 1.8)
            Case UnitTemp.Deg_K
                Return ((InValue + 459.67) * (5 / 9))
            Case UnitTemp.Deg_R
                Return (InValue + 459.67)
        End Select

    End Function
    ''' <summary>
    ''' Reverses TempConvFBase_Out, returning Fahrenheit from the selected unit. 373.15 K gives
    ''' 373.15 × 9/5 − 459.67 = 212, and 671.67 °R also gives 212.
    ''' </summary>
    Public Function TempConvFBase_In(ByVal InValue As Single) As Single 'IN is all modes TO Deg F
        Select Case Units(6).UnitMode
            Case UnitTemp.Deg_F
                Return (InValue)
            Case UnitTemp.Deg_C
                Return (InValue * 9 / 5) + 32
            Case UnitTemp.Deg_K
                Return (InValue * 9 / 5) - 459.67
            Case UnitTemp.Deg_R
                Return (InValue - 459.67)
        End Select
    End Function
#End Region
    ''' <summary>
    ''' Gives every entry a decoded default before use, so no Constant is left at 0 and no Label is
    ''' left empty. Every default here is its enum's value 0, for example G, in/sec, Lbs, °F, Mi/H,
    ''' mbar, ft and msec.
    ''' </summary>
    Public Sub New()
        ' 0 is UnitsID.A, the acceleration entry.
        SetUnit(0, UnitAccel.G)
        SetUnit(UnitsID.V, UnitVel.IPS)
        SetUnit(UnitsID.D, UnitDisp.Inch)
        SetUnit(UnitsID.F, UnitForce.Lbs)
        SetUnit(UnitsID.M, UnitMass.Lbs)
        SetUnit(UnitsID.E, UnitEnergy.InLb)
        SetUnit(UnitsID.T, UnitTemp.Deg_F)
        SetUnit(UnitsID.RH, UnitRH.RH)
        SetUnit(UnitsID.Speed, UnitSpeed.MPH)
        SetUnit(UnitsID.Pressure, UnitPressure.mbar)
        SetUnit(UnitsID.Altitude, UnitAltitude.feet)
        SetUnit(UnitsID.Time, UnitTime.msec)
        SetUnit(UnitsID.Freq, UnitFrequency.Hz)
        SetUnit(UnitsID.Angular_A, UnitAngularAccel.RadSec2)
        SetUnit(UnitsID.Angular_V, UnitAngularVel.RadSec)

    End Sub

    ''' <summary>
    ''' Stores the mode, then decodes it straight into the same entry's Constant and Label. These
    ''' are passed ByRef as fields of the array element, so the decode writes them in place. A mode
    ''' that the quantity does not define is still stored as given, while the decode falls back to
    ''' its Case Else label and constant.
    ''' </summary>
    Public Sub SetUnit(ByVal UnitID As Integer, ByVal UnitMode As Integer)
        Units(UnitID).UnitMode = UnitMode
        Call UnitMode_Decode(UnitID, UnitMode, Units(UnitID).Constant, Units(UnitID).Label)

    End Sub


    ''' <summary>
    ''' Maps a quantity index and a mode to a label and a base-to-selected factor, and writes both
    ''' back through the ByRef parameters. It reads no class state, so it can decode any mode
    ''' without touching Units. Each quantity has a Case Else that falls back to factor 1 with a
    ''' default label. A UnitID outside UnitsID leaves both arguments unchanged.
    ''' </summary>
    Public Sub UnitMode_Decode(ByVal UnitID As Integer, ByVal UnitMode As Integer, ByRef UnitConstant As Double, ByRef UnitLabel As String)
        Select Case UnitID
            Case UnitsID.A
                Select Case UnitMode
                    Case UnitAccel.G
                        UnitLabel = "G"
                        UnitConstant = 1.0
                    Case UnitAccel.MpS2
                        UnitLabel = "m/s²"
                        ' This is standard gravity, so 2 G reads as 19.6133 m/s².
                        UnitConstant = 9.80665
                    Case Else
                        UnitLabel = "G"
                        UnitConstant = 1.0
                End Select
            Case UnitsID.V
                Select Case UnitMode
                    Case UnitVel.IPS
                        UnitLabel = "in/sec"
                        UnitConstant = 1.0
                    Case UnitVel.MPH
                        UnitLabel = "Mi/H"
                        ' One Mi/H is 17.6 in/sec, so 176 in/sec reads as 10 Mi/H.
                        UnitConstant = 1 / 17.6
                    Case UnitVel.cmPS
                        UnitLabel = "cm/s"
                        UnitConstant = 2.54
                    Case UnitVel.mPS
                        UnitLabel = "m/s"
                        UnitConstant = 0.0254
                    Case UnitVel.kmPH
                        UnitLabel = "km/h"
                        ' This is 0.0254 m/s per in/sec times 3.6, which gives km/h per in/sec.
                        UnitConstant = 0.09144
                    Case UnitVel.FtPs
                        UnitLabel = "ft/s"
                        UnitConstant = 1 / 12
                    Case Else
                        UnitLabel = "in/sec"
                        UnitConstant = 1.0
                End Select
            Case UnitsID.Angular_A
                Select Case UnitMode
                    Case UnitAngularAccel.RadSec2
                        UnitLabel = "rad/s²"
                        UnitConstant = 1.0
                    Case UnitAngularAccel.DegSec2
                        UnitLabel = "deg/s²"
                        ' This is degrees per radian (180/π), so 1 rad/s² reads as about 57.3
                        ' deg/s².
                        UnitConstant = 57.29577951308232
                    Case Else
                        UnitLabel = "rad/s²"
                        UnitConstant = 1.0
                End Select
            Case UnitsID.Angular_V
                Select Case UnitMode
                    Case UnitAngularVel.RadSec
                        UnitLabel = "rad/sec"
                        UnitConstant = 1.0
                    Case UnitAngularVel.DegSec
                        UnitLabel = "deg/sec"
                        UnitConstant = 57.29577951308232
                    Case Else
                        UnitLabel = "rad/sec"
                        UnitConstant = 1.0
                End Select
            Case UnitsID.Speed  ' Control UnitMode = 0 Units(ID).Constant = Mi/H
                Select Case UnitMode
                    Case UnitSpeed.MPH
                        UnitLabel = "Mi/H"
                        UnitConstant = 1.0
                    Case UnitSpeed.kmPH
                        UnitLabel = "km/h"
                        ' This is kilometres per mile, so 60 Mi/H reads as about 96.56 km/h.
                        UnitConstant = 1.609344
                    Case Else
                        UnitLabel = "Mi/H"
                        UnitConstant = 1.0
                End Select
            Case UnitsID.D
                Select Case UnitMode
                    Case UnitDisp.Inch
                        UnitLabel = "in"
                        UnitConstant = 1.0
                    Case UnitDisp.Feet
                        UnitLabel = "ft"
                        UnitConstant = 1 / 12
                    Case UnitDisp.mm
                        UnitLabel = "mm"
                        ' 2 in reads as 50.8 mm.
                        UnitConstant = 25.4
                    Case UnitDisp.cm
                        UnitLabel = "cm"
                        UnitConstant = 2.54
                    Case UnitDisp.M
                        UnitLabel = "m"
                        UnitConstant = 0.0254
                    Case Else
                        UnitLabel = "in"
                        UnitConstant = 1
                End Select
            Case UnitsID.F
                Select Case UnitMode
                    Case UnitForce.Lbs
                        UnitLabel = "Lbs"
                        UnitConstant = 1.0
                    Case UnitForce.kg
                        UnitLabel = "kg"
                        ' Force uses the same kilograms-per-pound factor as mass, so 10 Lbs reads
                        ' as about 4.536 kg.
                        UnitConstant = 0.4535924
                    Case UnitForce.N
                        UnitLabel = "N"
                        UnitConstant = 4.448222
                    Case Else
                        UnitLabel = "Lbs"
                        UnitConstant = 1.0
                End Select
            Case UnitsID.M
                Select Case UnitMode
                    Case UnitMass.Lbs
                        UnitLabel = "Lbs"
                        UnitConstant = 1.0
                    Case UnitMass.kg
                        UnitLabel = "kg"
                        UnitConstant = 0.4535924
                    Case Else
                        UnitLabel = "Lbs"
                        UnitConstant = 1
                End Select
            Case UnitsID.E
                Select Case UnitMode
                    Case UnitEnergy.InLb
                        UnitLabel = "InLb"
                        UnitConstant = 1.0
                    Case UnitEnergy.FtLb
                        UnitLabel = "FtLb"
                        UnitConstant = 1 / 12
                    Case UnitEnergy.Joules
                        UnitLabel = "J"
                        ' 100 InLb reads as about 11.30 J.
                        UnitConstant = 0.11298483333333333
                    Case Else
                        UnitLabel = "InLb"
                        UnitConstant = 1
                End Select
            ' Every temperature factor is 1 because the offset scales are handled by the Temp
            ' conversion functions, which read UnitMode directly.
            Case UnitsID.T
                Select Case UnitMode
                    Case UnitTemp.Deg_C
                        UnitLabel = "°C"
                        UnitConstant = 1.0
                    Case UnitTemp.Deg_F
                        UnitLabel = "°F"
                        UnitConstant = 1.0
                    Case UnitTemp.Deg_K
                        UnitLabel = "°K"
                        UnitConstant = 1.0
                    Case UnitTemp.Deg_R
                        UnitLabel = "°R"
                        UnitConstant = 1.0
                    Case Else
                        UnitLabel = "°C"
                        UnitConstant = 1.0
                End Select
            Case UnitsID.RH
                Select Case UnitMode
                    Case 0
                        UnitLabel = "%RH"
                        UnitConstant = 1
                    Case Else
                        UnitLabel = "%RH"
                        UnitConstant = 1
                End Select
            Case UnitsID.Pressure
                Select Case UnitMode
                    Case UnitPressure.mbar
                        UnitLabel = "mbar"
                        UnitConstant = 1.0
                    Case UnitPressure.atm
                        UnitLabel = "atm"
                        ' 1013.25 mbar reads as about 1.000 atm.
                        UnitConstant = 0.0009869
                    Case UnitPressure.psi
                        UnitLabel = "psi"
                        UnitConstant = 0.0145037
                    Case UnitPressure.kPa
                        UnitLabel = "kPa"
                        ' 10 mbar reads as 1 kPa.
                        UnitConstant = 0.1
                    Case UnitPressure.torr
                        UnitLabel = "torr"
                        UnitConstant = 0.7500615
                    Case UnitPressure.inhg
                        UnitLabel = "in Hg"
                        UnitConstant = 0.02953
                    Case Else
                        UnitLabel = "mBar"
                        UnitConstant = 1
                End Select
            Case UnitsID.Altitude
                Select Case UnitMode
                    Case UnitAltitude.feet
                        UnitLabel = "ft"
                        UnitConstant = 1.0
                    Case UnitAltitude.meters
                        UnitLabel = "m"
                        ' This is metres per foot, so 1000 ft reads as 304.8 m.
                        UnitConstant = 0.3048
                    Case Else
                        UnitLabel = "ft"
                        UnitConstant = 1.0
                End Select
            Case UnitsID.Time
                Select Case UnitMode
                    Case UnitTime.msec
                        UnitLabel = "msec"
                        UnitConstant = 1.0
                    Case UnitTime.sec
                        UnitLabel = "sec"
                        ' 1500 msec reads as 1.5 sec.
                        UnitConstant = 0.001
                    Case Else
                        UnitLabel = "msec"
                        UnitConstant = 1
                End Select
            Case UnitsID.Freq
                Select Case UnitMode
                    Case UnitFrequency.Hz
                        UnitLabel = "Hz"
                        UnitConstant = 1.0
                    Case UnitFrequency.CPS
                        UnitLabel = "Cycles/Sec"
                        UnitConstant = 1.0
                    Case UnitFrequency.RPM
                        UnitLabel = "RPM"
                        ' 2 Hz reads as 120 RPM.
                        UnitConstant = 60
                    Case Else
                        UnitLabel = "Hz"
                        UnitConstant = 1
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Returns the label that a mode would show for a quantity, without changing the stored
    ''' selection. The decode writes into local variables, and the entry's UnitMode, briefly set to
    ''' the requested mode, is restored before returning. The factor computed alongside the label is
    ''' discarded.
    ''' </summary>
    Public Function GetUnitLabel(ByVal UnitID As Integer, ByVal UnitMode As Integer) As String
        Dim LabelString As String = ""
        Dim TempUnitMode As Integer = Units(UnitID).UnitMode
        Dim TempUnitConstant As Single

        Units(UnitID).UnitMode = UnitMode

        Call UnitMode_Decode(UnitID, UnitMode, TempUnitConstant, LabelString)
        Units(UnitID).UnitMode = TempUnitMode

        Return LabelString
    End Function

    ''' <summary>
    ''' The enum values below are the UnitMode numbers stored in Units and matched by
    ''' UnitMode_Decode. Mode 0 of each quantity enum decodes to factor 1.
    ''' </summary>
    Enum UnitAccel
        G = 0
        MpS2
    End Enum

    Enum UnitVel
        IPS = 0
        FtPs
        MPH
        cmPS
        mPS
        kmPH
    End Enum

    Enum UnitSpeed
        MPH = 0
        kmPH
    End Enum

    Enum UnitAngularAccel
        RadSec2 = 0
        DegSec2
    End Enum
    Enum UnitAngularVel
        RadSec = 0
        DegSec
    End Enum

    Enum UnitDisp
        Inch = 0
        Feet
        mm
        cm
        M
    End Enum

    Enum UnitForce
        Lbs = 0
        kg
        N
    End Enum

    Enum UnitMass
        Lbs = 0
        kg
    End Enum

    Enum UnitEnergy
        InLb = 0
        FtLb
        Joules
    End Enum

    ''' <summary>
    ''' The temperature functions switch on these numbers, so they depend on F = 0, C = 1, K = 2 and
    ''' R = 3.
    ''' </summary>
    Enum UnitTemp
        Deg_F = 0
        Deg_C
        Deg_K
        Deg_R

    End Enum

    Enum UnitRH
        RH = 0        '% RH
    End Enum
    Enum UnitPressure
        mbar = 0
        atm
        psi
        kPa
        torr
        inhg
    End Enum

    Enum UnitAltitude
        feet = 0
        meters
    End Enum

    Enum UnitTime
        msec = 0
        sec
    End Enum

    Enum UnitFrequency            'To obtain RPM = Hz * 60
        Hz = 0
        CPS
        RPM
    End Enum

    ''' <summary>
    ''' Numbered from 0, so QuickHistory = 0 and SRS = 5.
    ''' </summary>
    Enum EVGraphTypeID
        QuickHistory = 0
        Time
        Drop
        FFT
        PSD
        SRS
    End Enum

    ''' <summary>
    ''' Each value is that quantity's index in Units, from 0 to 14, so the member count matches the
    ''' array's 15 entries. T = 6 is the entry the temperature functions read.
    ''' </summary>
    Enum UnitsID
        A = 0
        V
        D
        F
        M
        E
        T
        RH
        Speed
        Pressure
        Altitude
        Time
        Freq
        Angular_A
        Angular_V

    End Enum

    ''' <summary>
    ''' Numbered implicitly from 0, so UnFiltered = 0 and Bands = 8.
    ''' </summary>
    Enum DG
        UnFiltered
        Filtered
        FFT
        PSD
        SRSabs
        SRSmax
        SRSmin
        EventDetection
        Bands
    End Enum

    ''' <summary>
    ''' Starts at 1, so a variable of this type left at 0 matches no member.
    ''' </summary>
    Enum SRStypeID
        Primary = 1
        Residual
        Composite
    End Enum
    ' 2 = residual, 3 = composite
    Enum PSDdg
        ''' <summary>
        ''' Average is 0, and the envelope and extreme members follow as 1 to 4.
        ''' </summary>
        Average = 0
        EnvelopeUpper
        EnvelopeLower
        MaxEvent
        MinEvent
    End Enum

End Class

''' <summary>
''' The names the program's forms use for the indexes and modes above: Units.Temp is UnitsID.T,
''' UnitSetting.SpeedMPH is UnitsID.Speed, and mode 0 is the English unit (G, Mi/H), 1 the metric.
''' </summary>
Public Enum Units
    ''' <summary>
    ''' Evaluates to 6, the same index that the temperature functions read from Units.
    ''' </summary>
    Temp = UnitConversions.UnitsID.T
End Enum

Public Enum UnitMode
    ''' <summary>
    ''' Evaluates to 0, which is mode 0 for every quantity enum in UnitConversions, not only for
    ''' acceleration.
    ''' </summary>
    English = UnitConversions.UnitAccel.G
End Enum

Public Class UnitSetting
    ''' <summary>
    ''' Evaluates to 8, the Speed entry's index in Units.
    ''' </summary>
    Public Const SpeedMPH As Integer = UnitConversions.UnitsID.Speed
    ''' <summary>
    ''' The values 0 and 1 select the Mi/H and km/h cases of the Speed decode.
    ''' </summary>
    Enum UnitModes
        English = UnitConversions.UnitSpeed.MPH
        Metric = UnitConversions.UnitSpeed.kmPH
    End Enum
End Class
