/*
 * Defines enums for direction, function kind, ordinate storage, abscissa spacing and specific data
 * type, a Units struct, and Uff58Header, whose public fields are grouped by their IDLine1–5 and
 * L6–L11 prefixes. The header fields are plain ints, floats and strings, not enum types. Callers
 * cast enum values in and out, and nothing here checks that a stored int matches a named member. A
 * new Uff58Header comes filled with defaults that callers overwrite field by field. There is no
 * shared state, and no call order is needed beyond construction.
 */
using System;


namespace UDataClass
{
    /// <summary>
    /// Each negative member is the negation of its positive counterpart (XPTranslation = 1,
    /// XNTranslation = -1), so negating the int flips the sign of the direction. Scalar is 0, so it
    /// has no negative twin.
    /// </summary>
    public enum UffDirection { Scalar, XPTranslation, YPTranslation, ZPTranslation, XPRotation, YPRotation, ZPRotation,XNTranslation=-1, YNTranslation=-2, ZNTranslation=-3, XNRotation=-4, YNRotation=-5, ZNRotation=-6 }
    // Define Data Type
    public enum UffFunctionType
    {
        /// <summary>
        /// These values are explicit and run without gaps from 0 to 27, so an int such as
        /// L6FunctionType can be cast straight to this enum; for example, 1 gives TimeResponse.
        /// </summary>
        General = 0,
        TimeResponse = 1,
        AutoSpectrum = 2,
        CrossSpectrum = 3,
        FreqResponseFunc = 4,
        Transmissibility = 5,
        Coherence = 6,
        AutoCorrelation = 7,
        CrossCorrelation = 8,
        PowerSpectralDensity = 9,
        EnergySpectralDensity = 10,
        ProbabilityDensityFunc = 11,
        Spectrum = 12,
        CumulativeFreqDistribution = 13,
        PeaksValley = 14,
        StressCycles = 15,
        StrainCycles = 16,
        Orbit = 17,
        ModeIndicatorFunc = 18,
        ForcePattern = 19,
        PartialPower = 20,
        PartialCoherence = 21,
        Eigenvalue = 22,
        Eigenvector = 23,
        ShockResponseSpectrum = 24,
        finiteImpulseResponseFilter = 25,
        MultipleCoherence = 26,
        OrderFunc = 27
    }

    public enum UffLoadCaseID
    {
        SinglePointExcitation = 0
    }

    /// <summary>
    /// The codes are 2, 4, 5 and 6, with gaps, so casting a stored int like 3 yields a value with
    /// no named member rather than failing.
    /// </summary>
    public enum UffOrdinateDataType
    {
        RealSingle = 2,
        RealDouble = 4,
        ComplexSingle = 5,
        ComplexDouble = 6
    }

    /// <summary>
    /// Its values equal those of the nested Uff58Header.AbscissaSpacingType, but the two are
    /// separate types and need a cast to convert.
    /// </summary>
    public enum UffAbscissaSpacing
    {
        Uneven = 0,
        Even = 1
    }

    /// <summary>
    /// Member names, including Unknow, are used as spelled, so renaming one breaks any code that
    /// refers to it by name.
    /// </summary>
    public enum UffSpecificDataType
    {
        Unknow = 0,
        General = 1,
        Stress = 2,
        Strain = 3,
        Temperature = 4,
        Heatflux = 5,
        Displacement = 6,
        ReactionForce = 7,
        Velocity = 8,
        Acceleration = 9,
        ExcitationForce = 10,
        Pressure = 11,
        Mass = 12,
        Time = 13,
        Frequency = 14,
        RPM = 15,
        Order = 16
    }

    /// <summary>
    /// A value type holding nine int fields, all zero by default; copying it copies every field.
    /// </summary>
    public struct Units
    {
        public int Time;
        public int Accel;
        public int Force;
        public int Vel;
        public int Disp;
        public int Energy;
        public int Mass;
        public int Tempr;
        public int Humid;
    }

    public class UffStruct
    {

        public UffStruct()
        {

        }
    }
    
    /// <summary>
    /// Every member is a public field with no validation, so any value assigned is kept as is until
    /// a caller reads it.
    /// </summary>
    public class Uff58Header
    {
        public string IDLine1ModelIdentification;
        public string IDLine2RunIdenfication;
        public string IDLine3RunDateTime;
        public string IDLine4LoadCaseName;
        public string IDLine5;
        public int L6FunctionType;
        public int L6FunctionIDNumber;
        public int L6VersionNumber;
        public int L6LoadCaseIDNumber;
        public string L6ResponseEntityName;
        public int L6ResponseNode;
        public int L6ResponseDirection;
        public string L6ReferenceEntityName;
        public int L6ReferenceNode;
        public int L6ReferenceDirection;
        public int L7OrdinateDataType;
        public int L7NumberOfDataPairs;
        public int L7AbscissaSpacing;
        public float L7AbscissaMin;
        public float L7AbscissaIncrement;
        public float L7ZaxisValue;
        public int L8XSpecificDataType;
        public int L8XLengthUnitsExponent;
        public int L8XForceUnitsExponent;
        public int L8XTemperatureUnitsExponent;
        public string L8XAxisLabel;
        public string L8XAxisUnitsLabel;
        public int L9YSpecificDataType;
        public int L9YLengthUnitsExponent;
        public int L9YForceUnitsExponent;
        public int L9YTemperatureUnitsExponent;
        public string L9YAxisLabel;
        public string L9YAxisUnitsLabel;
        public int L10YDSpecificDataType;
        public int L10YDLengthUnitsExponent;
        public int L10YDForceUnitsExponent;
        public int L10YDTemperatureUnitsExponent;
        public string L10YDAxisLabel;
        public string L10YDAxisUnitsLabel;
        public int L11ZSpecificDataType;
        public int L11ZLengthUnitsExponent;
        public int L11ZForceUnitsExponent;
        public int L11ZTemperatureUnitsExponent;
        public string L11ZAxisLabel;
        public string L11ZAxisUnitsLabel;

        /// <summary>
        /// These nested enums are separate from the top-level ones, and no header field is typed
        /// with them; ints from L7OrdinateDataType or L7AbscissaSpacing must be cast explicitly.
        /// </summary>
        public enum DataType { ComplexSingle = 2, ComplexDouble = 4, BiOrdinateComplexSingle = 5, BiOrdinateComplexDouble = 6 }
        public enum AbscissaSpacingType { Uneven = 0, Even = 1 }

        /// <summary>
        /// Gives every field a concrete default, so no string field is null after construction.
        /// </summary>
        public Uff58Header()
        {
            //Record Set 1
            IDLine1ModelIdentification = "Time Response";
            IDLine2RunIdenfication = "UFF Format";
            // Captured once, in local time, using the current culture's format, so the text
            // differs between machines and is not refreshed later.
            IDLine3RunDateTime = DateTime.Now.ToString();
            IDLine4LoadCaseName = "Excitation Response";
            IDLine5 = "NONE";

            //Record Set 2
            L6FunctionType = 1;
            // Together with L6FunctionType = 1, which equals UffFunctionType.TimeResponse, and
            // L6ResponseDirection = 0, which equals UffDirection.Scalar, these describe a single
            // response channel.
            L6FunctionIDNumber = 0;
            L6VersionNumber = 0;
            L6LoadCaseIDNumber = 1;
            L6ResponseEntityName = "CHAN1";
            L6ResponseNode = 1;
            L6ResponseDirection = 0;
            L6ReferenceEntityName = "NONE";
            L6ReferenceNode = 1;
            L6ReferenceDirection = 0;

            // The value 2 equals UffOrdinateDataType.RealSingle, and L7AbscissaSpacing = 1 equals
            // UffAbscissaSpacing.Even.
            L7OrdinateDataType = 2;
            // The default count of 1024 is a plain int; resize it to match the data actually
            // supplied.
            L7NumberOfDataPairs = 1024;
            L7AbscissaSpacing = 1;
            L7AbscissaMin = 0;
            L7AbscissaIncrement = 1;
            L7ZaxisValue = 0;

            // These specific-data-type ints are stored without being checked against
            // UffSpecificDataType.
            L8XSpecificDataType = 17;
            L8XLengthUnitsExponent = 0;
            L8XForceUnitsExponent = 0;
            L8XTemperatureUnitsExponent = 0;
            L8XAxisLabel = "NONE";
            L8XAxisUnitsLabel = "Time (seconds)";

            L9YSpecificDataType = 12;
            L9YLengthUnitsExponent = 0;
            L9YForceUnitsExponent = 0;
            L9YTemperatureUnitsExponent = 0;
            L9YAxisLabel = "NONE";
            L9YAxisUnitsLabel = "G";

            L10YDSpecificDataType = 0;
            L10YDLengthUnitsExponent = 0;
            L10YDForceUnitsExponent = 0;
            L10YDTemperatureUnitsExponent = 0;
            L10YDAxisLabel = "NONE";
            L10YDAxisUnitsLabel = "NONE";

            L11ZSpecificDataType = 0;
            L11ZLengthUnitsExponent = 0;
            L11ZForceUnitsExponent = 0;
            L11ZTemperatureUnitsExponent = 0;
            L11ZAxisLabel = "NONE";
            L11ZAxisUnitsLabel = "NONE";
        }
    }


}
