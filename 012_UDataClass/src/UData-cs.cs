using System;

namespace UDataClass
{
  internal struct iDescriptor
  {
    internal string Version;                    // 4 byte file version undata32.alt
    internal int DataGroupCnt;                  // Number of Data Groups
    internal long GroupMap;                     // SHOW 몇번째  그룹인지
    internal Units units;                       // Measurement Units in Multichannel report
    internal int[] GroupCode;                   // Data Group Code (#n) - 16000 is # SPECTRUM
    internal long[] GroupOffset;                // Data Group Offset
    // ---------------------------------------------------------------------
    internal int reserved0;
    internal int reserved1;
    internal int reserved2;
    // --------------------------------------------------------------------
    internal int iMaxGroup;                     // BIN FILE GROUP MAX number
    internal long iGroupMapPtr;
    internal long iGroupOffsetPtr;
    internal long iGroupCodePtr;
    internal byte[] reserved;
    // --------------------------------------------------------------------
    internal long[] iGroupOffsetExt;            // runtime Group Offset
    internal int[] iGroupCodeExt;               // for spectorm
    internal byte[] iGroupMapExt;               // 1 or zero show
    // ---------------------------------------------------------------------
    internal int Length
    {
      // Fixed on-disk size: the length of the 8-character version literal plus 48, 768 and 40
      // bytes, so 8 + 48 + 768 + 40 = 864. It does not depend on the array fields, so changing the
      // layout means changing these constants.
      get { return ("04.00.00".Length + 48 + 768 + 40); }
    }
  }


  public struct DataHeader
  {
    internal string DataDescription;            // Data Group Description
    public int DataCHCnt;                       // Number of channels
    public int DataType;                        // Data Type 
    public int DataLength;                      // Data Length --> Max 
    public int DataBlockCnt;                    // Data Point ---> array length
    public int DataCHMap;                       // Channel 가 사용중이면 1 
    public int YDomain;                         // Y Domain  --> enum 
    public int YType;                           // Y Type 
    public int XDomain;                         // X Domain - same as YDomain exept spectrum
    public int XType;                           // X Type
    public int XSpacingLogLin;                  // X SpacingLinLog
    public float XSpacing;                      // X Spacing
    public double Xref;                         // X header
    internal long iDimOnOff;                    // if 0 Dim show
    public int X1SpacingLogLin;                 // X1 Spacing Linlog
    public float X1Spacing;                     // X1 Spacing
    public double X1ref;                        // X1 Header
    // ---------------------------------------------------------------------  
    internal int reserved0;
    internal int reserved1;
    internal int iheadLength;
    internal int iMaxCh;
    // --------------------------------------------------------------------- 
    internal byte[] iDataChMapExt;              // runtime sdtatus 
    // ---------------------------------------------------------------------   
    internal int Length
    {
      get { return 128; }
    }
    public string Description
    {
      get
      {
        return DataDescription;
      }
      set
      {
        if (value.Length > 40)
        {
          // Keeps the first 40 characters, e.g. a 45-character value loses its last 5. The stored
          // description is therefore always exactly 40 characters. A null value throws here.
          DataDescription = value.Remove(40, value.Length - 40);
        }
        else
        {
          // Shorter values are space-padded to 40, so the getter returns trailing spaces. Callers
          // that compare descriptions must trim.
          DataDescription = value.PadRight(40);
        }
      }
    }
    public bool isChOn(int chNdx)   // CH 실제 On-off 되어 있는가? - 1 on, 0 off
    {
      try
      {
        // Only the value 1 counts as on; any other byte is off.
        if (iDataChMapExt[chNdx] == 1)
        {
          return true;
        }
        else
        {
          return false;
        }
      }
      catch (Exception)
      {
        // Any failure (null map, index outside the map) reads as "off" rather than throwing. A
        // missing map therefore looks like every channel is switched off.
        return false;
      }
    }
  }

  [Serializable()]
  public class DataCH
  {
    public Array X;
    public Array Y;
    public float XConst;
    public float YConst;
    public string chInfo;
  }

  [Serializable()]
  public class DataGroup
  {
    /// <summary>
    /// A struct held by value: setters here modify this group's copy. A DataHeader taken from a
    /// group and changed elsewhere does not affect the group.
    /// </summary>
    internal DataHeader Header;                 // Data Group Header
    internal bool MultiBlockOperation;          // MultiBlock ARRAY OPERATION on-off in Read BIN 
    public DataCH[] CH;                         // data array in header CH[n] Header 0...n Array
    public Array X;

    // CH 실제 On-off 되어 있는가? - 1 on , 0 off
    public bool isChOn(int chNdx)
    {
      try
      {
        // Reads the map through the copied header field. Because DataHeader is a struct, this
        // always sees the group's current header.
        if (this.Header.iDataChMapExt[chNdx] == 1)
        {
          return true;
        }
        else
        {
          return false;
        }
      }
      catch (Exception)
      {
        return false;
      }
    }
    // ----------------------------------------- read only -------
    public int MaxCH
    {
      get { return Header.iMaxCh; }
    }
    // 실제 CH 몇개 check 되어 있는가
    public long ChOnCount
    {
      get
      {
        long chCnt = 0;
        // Counts only indices below DataCHCnt. Entries past that in the map are ignored even if
        // set to 1.
        for (int i = 0; i < Header.DataCHCnt; i++)
        {
          if (isChOn(i)) { chCnt++; }
        }
        return chCnt;
      }
    }
    //-----------------------------------------------------------
    public bool IsMultiBlockOperation
    {
        get { return MultiBlockOperation; }
    }
    
    public int DataCHCnt
    {
      get { return Header.DataCHCnt; }
    }
    public int DataType
    {
      get { return Header.DataType; }
    }
    public int DataLength
    {
      get { return Header.DataLength; }
    }
    public int DataBlockCnt
    {
      get { return Header.DataBlockCnt; }
    }
    public int DataCHMap
    {
      get { return Header.DataCHMap; }
    }
    public int YType
    {
      get { return Header.YType; }
    }
    public int XType
    {
      get { return Header.XType; }
    }
    // ------------------------ read or write ----
    public int YDomain
    {
      get { return Header.YDomain; }
      set
      {
        // Negative values are silently dropped and the previous domain is kept; no exception is
        // raised.
        if (value >= 0)
        {
          Header.YDomain = value;
        }
      }
    }
    public int XDomain
    {
      get { return Header.XDomain; }
      set
      {
        // Same rule as YDomain: negatives are ignored without notice.
        if (value >= 0)
        {
          Header.XDomain = value;
        }
      }
    }
    public int XSpacingLogLin
    {
      get { return Header.XSpacingLogLin; }
      set
      {
        // Negatives are ignored; the getter keeps returning the last non-negative value set.
        if (value >= 0)
        {
          Header.XSpacingLogLin = value;
        }
      }
    }
    public float XSpacing
    {
      get { return Header.XSpacing; }
      set { Header.XSpacing = value; }
    }
    public double Xref
    {
      get { return Header.Xref; }
      set { Header.Xref = value; }
    }

    public string Description
    {
      get
      {
        // Returns the stored 40-character form, padded or truncated by the setter.
        return Header.DataDescription;
      }
      set
      {
        // Goes through DataHeader.Description so the 40-character truncate or pad rule applies.
        // Writing DataDescription directly would skip it.
        Header.Description = value;
      }
    }
  }

  // ref tagMeasurement_File_Format_v50 
  public class LTHFileHeader  // LTH File Header..
  {
    public string Signature;            // 16 Byte "Galletro"
    public uint nVersion;               // 4 Byte  header version code
    public int bCompensation;           // 4 Byte Dynamic Compensation File
    public string szOrgFileName;        // 256  Original Data Display Path - max 256
    public uint nDataPos;               // 4 Byte DataPointer position
    public uint nDataPoint;             // 4 Byte Data Point  - 
    public float fSampleRate;           // 4 Byte sample rate
    public uint nCompPos;
    public float fMaxAcc;
    public float fMaxVel;
    public float fPosMaxDisp;
    public float fNegMaxDisp;
    // Create constructor
    public LTHFileHeader()
    {
      // Default values for a new measurement-file header. The field comments give a 16-byte
      // signature, so writers must pad this 7-character string to that width.
      Signature = "Galletro";
      nVersion = 0x2710;
      bCompensation = 0x01;
      szOrgFileName = "";
      // The data pointer default is 0x228 (552) and the compensation position is 0x214 (532), so
      // the compensation block sits 20 bytes before the data.
      nDataPos = 0x228;
      nDataPoint = 0x00;
      // With 640 samples per second, nDataPoint samples span nDataPoint / 640 seconds; for
      // example, 6400 points span 10 s.
      fSampleRate = 640.0f;
      nCompPos = 0x214;
      fMaxAcc = 5.0f;
      fMaxVel = 1.0f;
      fPosMaxDisp = 0.01f;
      fNegMaxDisp = 0.01f;
    }
  }
}
