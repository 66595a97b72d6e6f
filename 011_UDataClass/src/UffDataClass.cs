/*
 * Holds in-memory data structures for a measurement data file: a file header class with fixed
 * defaults, a descriptor and a per-group data header with byte-size properties, channel and group
 * containers, and integer enums for field codes. DataGroup wraps a DataHeader struct and exposes
 * its fields through properties. It reads per-channel on/off state from a bitmap of 32-bit words
 * in that header, and ChOnCount builds on that test. Nothing in these types reads or writes a
 * stream.
 */
using System;
namespace UDataClass
{
	public class LTHFileHeader
	{
		public string Signature;
		public uint nVersion;
		public int bCompensation;
		public string szOrgFileName;
		public uint nDataPos;
		public uint nDataPoint;
		public float fSampleRate;
		public uint nCompPos;
		public float fMaxAcc;
		public float fMaxVel;
		public float fPosMaxDisp;
		public float fNegMaxDisp;
		/// <summary>
		/// Sets fixed defaults. nDataPoint starts at zero and szOrgFileName is empty, so a header
		/// left as constructed describes no data points.
		/// </summary>
		public LTHFileHeader()
		{
			Signature = "Galletro";
			nVersion = 10000;
			bCompensation = 1;
			szOrgFileName = "";
			nDataPos = 552;
			nDataPoint = 0;
			fSampleRate = 640;
			nCompPos = 532;
			fMaxAcc = 5;
			fMaxVel = 1;
			fPosMaxDisp = 0.01f;
			fNegMaxDisp = 0.01f;
		}
	}
	internal struct iDescriptor
	{
		internal string Version;
		internal int DataGroupCnt;
		internal long GroupMap;
		internal UDataClass.Units units;
		internal int[] GroupCode;
		internal long[] GroupOffset;
		internal int Length
		{
			// The version text counts as 8 characters. Add 16 + 8 + 24 bytes, then 64 × (4 + 8) =
			// 768 bytes, for a total of 824. The result is a constant and does not depend on the
			// field values.
			get { return "03.00.00".Length + 4 * sizeof(int) + sizeof(long) + 6 * sizeof(int) + 64 * (sizeof(int) + sizeof(long)); }
		}
	}
	[Serializable()]
	public struct DataHeader
	{
		internal string DataDescription;
		public int DataCHCnt;
		public int DataType;
		public int DataLength;
		public int DataBlockCnt;
		public int DataCHMap;
		public int YDomain;
		public int YType;
		public int XDomain;
		public int XType;
		public int XSpacingLogLin;
		public float XSpacing;
		public double Xref;
		internal long iDimOnOff;
		public int X1SpacingLogLin;
		public float X1Spacing;
		public double X1ref;
		internal int reserved0;
		internal int reserved1;
		internal int reserved2;
		internal int iMaxCh;
		internal uint[] iDataChMapExt;
		internal byte[] spare;

		internal int Length
		{
			// A constant 32 × 4 = 128 bytes, whatever the field values or array sizes.
			get { return sizeof(int) * 32; }
		}
		public string Description
		{
			get
			{
				return DataDescription;
			}
			set
			{
				// Keeps the description at exactly 40 characters. A 45-character value loses its
				// last 5, and a 10-character value gets 30 trailing spaces. A null value throws
				// when Length is read.
				if (value.Length > 40)
				{
					DataDescription = value.Remove(40, value.Length - 40);
				}
				else
				{
					DataDescription = value.PadRight(40);
				}
			}
		}
	}
	[Serializable()]
	public class DataCH
	{
		public Array X;
		public Array Y;
		public DataCH()
		{
		}
	}
	[Serializable()]
	public class DataGroup
	{
		/// <summary>
		/// Header is a struct held in a field rather than a property, so the setters below that
		/// write Header members change the stored header in place.
		/// </summary>
		internal DataHeader Header;
		internal bool MultiBlockOperation;
		public DataCH[] CH;
		public Array X;
		/// <summary>
		/// Channels are packed 32 per uint word, so channel 37 reads word 37/32 = 1, bit 37%32 = 5.
		/// Any index at or above iMaxCh is reported off without touching the array.
		/// </summary>
		public bool isChOn(int chNdx)
		{
			if (chNdx >= this.Header.iMaxCh) return false;
			int ndxE, ndxB;
			ndxE = (int)(chNdx / 32);
			ndxB = chNdx % 32;

			bool isChOn;
			isChOn = Convert.ToBoolean((this.Header.iDataChMapExt[ndxE] >> ndxB) & 1);
			return isChOn;

		}
		public int MaxCH
		{
			get
			{
				return this.Header.iMaxCh;
			}
		}
		/// <summary>
		/// Counts the set bits for channels 0 to DataCHCnt-1 through isChOn. Channels at or past
		/// iMaxCh count as off even when DataCHCnt is larger.
		/// </summary>
		public long ChOnCount
		{
			get
			{
				long chCount = 0;
				for (int i = 0; i < Header.DataCHCnt; i++)
				{
					if (isChOn(i)) chCount++;
				}
				return chCount;
			}
		}
		public bool IsMultiBlockOperation
		{
			get
			{
				return this.MultiBlockOperation;
			}
		}
		public int DataCHCnt
		{
			get
			{
				return Header.DataCHCnt;
			}
		}
		public int DataType
		{
			get
			{
				return Header.DataType;
			}
		}
		public int DataLength
		{
			get
			{
				return Header.DataLength;
			}
		}
		public int DataBlockCnt
		{
			get
			{
				return Header.DataBlockCnt;
			}
		}
		public int DataCHMap
		{
			get
			{
				return Header.DataCHMap;
			}
		}
		public int YType
		{
			get
			{
				return this.Header.YType;
			}
		}
		public int XType
		{
			get
			{
				return this.Header.XType;
			}
		}
		public int YDomain
		{
			get
			{
				return Header.YDomain;
			}
			set
			{
				// A negative value is ignored and the previous domain stays. XDomain and
				// XSpacingLogLin follow the same rule, while XSpacing and Xref accept any value.
				if (value >= 0)
					Header.YDomain = value;
			}
		}
		public int XDomain
		{
			get
			{
				return Header.XDomain;
			}
			set
			{
				if (value >= 0)
					Header.XDomain = value;
			}
		}

		public int XSpacingLogLin
		{
			get
			{
				return Header.XSpacingLogLin;
			}
			set
			{
				if (value >= 0)
					Header.XSpacingLogLin = value;
			}
		}
		public float XSpacing
		{
			get
			{
				return Header.XSpacing;
			}
			set
			{
				Header.XSpacing = value;
			}
		}
		public double Xref
		{
			get
			{
				return Header.Xref;
			}
			set
			{
				Header.Xref = value;
			}
		}
		public string Description
		{
			get
			{
				// Reads the raw field, which is null until a description is set. Writes go through
				// DataHeader.Description, so they are cut or padded to 40 characters.
				return Header.DataDescription;
			}
			set
			{
				Header.Description = value;
			}
		}
	}

	public enum UffAbscissaSpacing
	{
		Uneven,
		Even
	}
	/// <summary>
	/// The sign gives the direction and the magnitude gives the axis: 1 to 3 are translations along
	/// X, Y and Z, 4 to 6 are rotations about them, and 0 is a scalar.
	/// </summary>
	public enum UffDirection
	{
		Scalar = 0,
		XPTranslation = 1,
		YPTranslation = 2,
		ZPTranslation = 3,

		XPRotation = 4,
		YPRotation = 5,
		ZPRotation = 6,

		XNTranslation = -1,
		YNTranslation = -2,
		ZNTranslation = -3,

		XNRotation = -4,
		YNRotation = -5,
		ZNRotation = -6

	}
	public enum UffFunctionType : int
	{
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

	public enum UffLoadCaseID : int
	{
		SinglePointExcitation
	}
	public enum UffOrdinateDataType : int
	{
		// float or double
		RealSingle = 2,
		RealDouble = 4,

		ComplexSingle = 5,
		ComplexDouble = 6
	}
	public enum UffSpecificDataType
	{
		/// <summary>
		/// Members after Unknow take consecutive values from 1, so reordering them changes their
		/// numeric codes.
		/// </summary>
		Unknow = 0,

		General,
		Stress,
		Strain,
		Temperature,
		Heatflux,

		Displacement,
		ReactionForce,
		Velocity,
		Acceleration,
		ExcitationForce,
		Pressure,

		Mass,
		Time,
		Frequency,
		RPM,
		Order
	}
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
}
