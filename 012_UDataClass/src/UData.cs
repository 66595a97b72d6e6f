/*
 * Holds multichannel measurement data in memory and moves it to and from three file formats. The
 * first is a block-structured binary file: a 1024-byte descriptor, then per-group headers and
 * sample data. The second is a dataset 58 record of the universal file format, in text or binary
 * form. The third is an appendable float time-history file. Data lives in Group[]; each group
 * copies its header from the template field header when dimData allocates its typed sample arrays.
 * Channel and group on/off state is kept twice, as packed bits for the first 32 channels or 64
 * groups and as one byte per index, and the sync methods copy between the two forms. Writing must
 * run WriteDescriptorToFile first, then WriteHeaderToFile or WriteDataToFile per group, because
 * those calls share file-position fields that the descriptor write resets; reading starts with a
 * descriptor read that fills rdescriptor and rver, which every later header and data read uses.
 */
using System;
using System.IO;
using System.Globalization;

namespace UDataClass
{
    /// <summary>
    /// Instance state ties the calls together: the write methods share groupStartPtr, dataStartPtr,
    /// iGroup and iMultiple, and the read methods share rdescriptor and rver. Interleaving the
    /// writes of two files, or reads of two files, on one instance therefore mixes their positions
    /// and versions.
    /// </summary>
    public class UData
    {
        /// <summary>
        /// Written as the first eight characters of every file. Reading removes the dots and parses
        /// the digits, so this value becomes 40000 in rver, which is the threshold for the
        /// byte-per-channel header layout.
        /// </summary>
        internal const string iversion = "04.00.00";
        /// <summary>
        /// Number of groups the fixed part of the descriptor can describe: one bit each in the
        /// 64-bit GroupMap and one entry each in the 64-entry code and offset tables. Files with
        /// more groups also carry extension tables placed after the 1024-byte descriptor.
        /// </summary>
        internal const int iDescriptorGroupCount = 64;
        /// <summary>
        /// Channels covered by the 32-bit DataCHMap bits. It is also the number of bits per uint
        /// word in the version 3 packed channel map and the smallest value iMaxCh is allowed to
        /// take.
        /// </summary>
        internal const int iGroupChCount = 32;
        /// <summary>
        /// Size of the descriptor block. The first group header starts at this offset, or at the
        /// next multiple of it past the extension tables when there are more than 64 groups.
        /// </summary>
        internal const int iGLength = 1024;
        /// <summary>
        /// Base size of a group header. Headers for more than 32 channels grow in steps of this
        /// size, and their one-byte-per-channel map starts at this offset from the header start.
        /// </summary>
        internal const int iHLength = 256;
        /// <summary>
        /// Fixed width of the header description; WriteHeaderToFile pads or cuts the description to
        /// this many characters, and the readers read exactly this many characters back.
        /// </summary>
        internal const int iHDescriptionLength = 40;
        internal const int iChInfoLength = 40;
        /// <summary>
        /// Padding length that makes the written descriptor fill iGLength bytes. generalInitial
        /// computes it from idescriptor.Length, and WriteDescriptorToFile writes that many 'G'
        /// characters at the end.
        /// </summary>
        internal int iGreservedLength;
        internal int iHreservedLength;
        /// <summary>
        /// File position of the block-count field inside the group header being written;
        /// WriteDataToFile seeks back here after each write and stores the running iMultiple.
        /// </summary>
        private long iCurrentMultipleP;
        /// <summary>
        /// Position of the fixed 64-entry group offset table in the written descriptor. This is 312
        /// in the layout iReadDescriptorfromFile seeks to; WriteHeaderToFile writes each group's
        /// offset into it.
        /// </summary>
        private long iGroupOffsetP;
        /// <summary>
        /// Index of the group whose header was written last, or -1 right after
        /// WriteDescriptorToFile. WriteHeaderToFile compares against it to tell a new group from
        /// more data for the same group.
        /// </summary>
        private int iGroup;
        /// <summary>
        /// Blocks written so far for the current group. It is reset to 0 by each new header and
        /// patched into that header, so it becomes the file's block count.
        /// </summary>
        private int iMultiple;
        /// <summary>
        /// Position of the 64-bit group map in the written descriptor: 12, right after the eight
        /// version characters and the group-count int.
        /// </summary>
        private long iGroupMapP;
        /// <summary>
        /// Start of the first group header. The DataGroupCnt setter computes it, and
        /// WriteDescriptorToFile copies it into groupStartPtr.
        /// </summary>
        private long gStart;
        /// <summary>
        /// Where the next group header will be written. It starts at gStart and moves past each
        /// header and then past its data.
        /// </summary>
        private long groupStartPtr;
        /// <summary>
        /// Where the next sample data for the current group will be written; WriteHeaderToFile sets
        /// it and WriteDataToFile advances it.
        /// </summary>
        private long dataStartPtr;
        /// <summary>
        /// The group map, offsets and map bytes as actually written to the current output file.
        /// They are kept apart from idescriptor so that only groups with a written header are
        /// marked in the file.
        /// </summary>
        private iDescriptor wdescriptor;
        /// <summary>
        /// Numeric form of the version of the file last read by a descriptor read. For example,
        /// "03.01.00" gives 30100, which selects the version 3 header layout in the header and data
        /// readers.
        /// </summary>
        private long rver;
        /// <summary>
        /// Descriptor of the file being read. Header, data and channel reads take group offsets
        /// from it, so a descriptor read must come before them.
        /// </summary>
        private iDescriptor rdescriptor;
        /// <summary>
        /// Descriptor for the in-memory data: group count, maps, group codes and the extension
        /// pointers that WriteDescriptorToFile writes out.
        /// </summary>
        private iDescriptor idescriptor;

        /// <summary>
        /// In-memory groups, sized by DataGroupCnt. An entry is null until dimData builds it and
        /// becomes null again after DeleteData.
        /// </summary>
        public DataGroup[] Group;
        /// <summary>
        /// Template header. dimData copies it into each group it builds, and iReadDatafromFile
        /// overwrites it with the header read from the file before building the target group.
        /// </summary>
        public DataHeader header;

        /// <summary>
        /// Filled by UFF58ReadData. uffx holds the abscissa (uneven spacing only), uffry the
        /// ordinate or real part, and uffiy the imaginary part for bi-ordinate types; any of them
        /// may be null after a read.
        /// </summary>
        public Array uffx;
        public Array uffry;
        public Array uffiy;

        /// <summary>
        /// Shared by HeaderOverwrite, the UFF58 writers and UFF58ReadHeader. The writers take
        /// ordinate type, spacing, pair count and all label lines from it, and the readers store
        /// the parsed header here.
        /// </summary>
        public Uff58Header uff58header = new Uff58Header();

        /// <summary>
        /// Sample layout of a group, which decides the X arrays dimData allocates and the order of
        /// values in the file. YONLY has no X arrays; XYXY gives each channel its own X per block;
        /// XYYY has one shared X per block; XYYYALLBLOCK has one shared X for all blocks;
        /// XXXYYYALLBLOCK has one X per channel for all blocks.
        /// </summary>
        public enum DataType
        {
            YONLY = 0,
            XYXY = 1,
            XYYY = 2,
            XYYYALLBLOCK = 3,
            XXXYYYALLBLOCK = 4
        } // DataType

        /// <summary>
        /// headerInitial sets XDomain to 1 and YDomain to 3, which are the TIME and ACCEL members.
        /// </summary>
        public enum Domain
        {
            TIME = 1,
            FREQ = 2,
            ACCEL = 3,
            VEL = 4,
            FORCE = 5,
            DISP = 6,
            PSD = 7,
            SRS = 8,
            FFT = 9,
            SUMMARY = 10,
            VOLTAGE = 11
        } // Domain
        /// <summary>
        /// Element type codes stored in XType and YType. igetByte, VTypeString, ReadBack and
        /// ValWriteTo map each code to its .NET type and file size; DATE is stored as an 8-byte OLE
        /// Automation date, and unknown codes are treated as SINGLE.
        /// </summary>
        public enum ValueType
        {
            SINGLE = 1,
            DOUBLE = 2,
            BYTE = 3,
            INT16 = 4,
            INT32 = 5,
            INT64 = 6,
            UINT16 = 7,
            UINT32 = 8,
            UINT64 = 9,
            DATE = 10
        } // ValueType

        /// <summary>
        /// generalInitial sets the descriptor unit fields to 1, which for each of these unit enums
        /// is its first member.
        /// </summary>
        public enum TimeUnit
        {
            MSEC = 1,
            SEC = 2,
            HOUR = 3
        }// TimeUnit

        public enum AccelUnit
        {
            Gs = 1,
            mPSec2 = 2
        } // AccUnit

        public enum ForceUnit
        {
            Lbs = 1,
            kg = 2,
            N = 3
        } //ForceUnit

        public enum VelUnit
        {
            InPSec = 1,
            FtPSec = 2,
            MiPHour = 3,
            cmPSec = 4,
            mPSec = 5,
            kmPHour = 6
        } // VelUnit

        public enum DispUnit
        {
            In = 1,
            Ft = 2,
            Mi = 3,
            mm = 4,
            cm = 5,
            m = 6,
            km = 7
        } // DispUnit

        public enum EnergyUnit
        {
            InLb = 1,
            FtLb = 2,
            Joules = 3
        } //EnergyUnit

        public enum MassUnit
        {
            Lbs = 1,
            kg = 2
        } // MassUnit

        public enum TempUnit
        {
            C = 1,
            F = 2
        } // TempUnit

        /// <summary>
        /// Group codes are written from idescriptor.iGroupCodeExt, which holds 0 (General) for
        /// every group after the DataGroupCnt setter allocates it.
        /// </summary>
        public enum GroupCode
        {
            General = 0,
            AvsT = 1,
            VvsT = 2,
            SRS = 3,
            PSD = 4,
            FFT = 5
        } // GroupCode


        /// <summary>
        /// Order matters here. generalInitial sizes Group and the descriptor tables through the
        /// DataGroupCnt setter. headerInitial then fills the template header and allocates its
        /// channel byte map through MaxCH.
        /// </summary>
        public UData()
        {
            generalInitial();
            headerInitial();
        } // UData
        /// <summary>
        /// Sets 32 groups through the DataGroupCnt setter, which also allocates Group and the group
        /// tables and computes gStart. It then derives the reserved padding lengths.
        /// </summary>
        private void generalInitial()
        {
            idescriptor.Version = iversion;
            idescriptor.units = new Units();
            idescriptor.units.Time = 1;
            idescriptor.units.Accel = 1;
            idescriptor.units.Force = 1;
            idescriptor.units.Vel = 1;
            idescriptor.units.Disp = 1;
            idescriptor.units.Energy = 1;
            idescriptor.units.Mass = 1;
            idescriptor.units.Tempr = 1;
            idescriptor.units.Humid = 1;
            DataGroupCnt = iGroupChCount;
            // Fields plus padding must total iGLength for the descriptor and iHLength for the
            // header, so the reserved lengths follow the Length members of those structures.
            iGreservedLength = iGLength - idescriptor.Length;
            iHreservedLength = iHLength - header.Length;
        } // generalInitial
        /// <summary>
        /// Template defaults: YONLY data of 5 Single samples in one block, with X spacing 1
        /// starting from 0. DataCHMap is 14 (binary 1110), so channels 1, 2 and 3 are on.
        /// </summary>
        private void headerInitial()
        {
            header.DataDescription = new string(' ', iHDescriptionLength);
            header.DataCHCnt = iGroupChCount;
            header.DataType = 0;
            header.DataLength = 5;
            header.DataCHMap = 14;
            header.XDomain = 1;
            header.XType = 1;
            header.XSpacingLogLin = 0;
            header.YDomain = 3;
            header.YType = 1;
            header.DataBlockCnt = 1;
            header.XSpacing = 1.0f;
            header.iDimOnOff = 0;
            header.Xref = 0.0d;
            header.X1SpacingLogLin = 0;
            header.X1Spacing = 1.0f;
            header.X1ref = 0.0d;
            // Set last on purpose. The MaxCH setter allocates the byte map and syncChMap(0) copies
            // the DataCHMap bits set above into it; set earlier, the byte map would stay all off
            // until the next sync.
            MaxCH = iGroupChCount;
        } // headerInitial
        /// <summary>
        /// Sets XConst and YConst to 1 for each channel of the group that reports itself on. The
        /// group must already be built, because Group[groupIndex] is dereferenced for every
        /// channel.
        /// </summary>
        public void resetChConst(int groupIndex)
        {
            for (int i = groupIndex, k = 0; k < Group[i].DataCHCnt; k++)
            {
                if (Group[i].isChOn(k))
                {
                    Group[i].CH[k].XConst = 1.0f;
                    Group[i].CH[k].YConst = 1.0f;
                }
            }
        } // resetChConst
        /// <summary>
        /// Clears chInfo for each on channel of a built group. dimData calls this and resetChConst
        /// after allocating the arrays, so new channels never carry old text.
        /// </summary>
        public void resetChInfo(int groupIndex)
        {
            for (int i = groupIndex, k = 0; k < Group[i].DataCHCnt; k++)
            {
                if (Group[i].isChOn(k))
                {
                    Group[i].CH[k].chInfo = "";
                }
            }
        } // resetChInfo

        /// <summary>
        /// Number of 32-bit words needed to hold maxCh channel bits, rounded up. For example, 100
        /// channels need ceil(100 / 32) = 4 words.
        /// </summary>
        private int ChMapCnt(int maxCh)
        {
            int cnt;
            cnt = (int)Math.Ceiling(maxCh / (double)iGroupChCount);
            return cnt;
        } // ChMapCnt
        /// <summary>
        /// Returns bit Ndx of a map packed into uint words, 32 bits per word with the low bit
        /// first. Indexes outside the map give 0. For example, Ndx 37 reads bit 5 of word 1.
        /// </summary>
        private long IsNdxOn(int Ndx, uint[] mapExt)
        {
            int ichCntPerUint;
            int mapExtLength;
            int bitLength;
            long returnVal;
            int i, b;

            returnVal = 0;
            ichCntPerUint = iGroupChCount;
            mapExtLength = mapExt.Length;
            bitLength = mapExtLength * ichCntPerUint;
            if (Ndx >= bitLength || Ndx < 0) { return returnVal; }
            i = Ndx / ichCntPerUint;
            b = Ndx % ichCntPerUint;
            returnVal = (mapExt[i] >> b) & 1;
            return returnVal;
        } // IsNdxOn

        /// <summary>
        /// Setting the count rebuilds everything that depends on it. Group becomes a new array of
        /// nulls, the group map and the code, offset and map tables are cleared, and the write
        /// tables are reallocated, so any built group data is dropped.
        /// </summary>
        public int DataGroupCnt
        {
            set
            {
                idescriptor.DataGroupCnt = value;
                // The tables always have at least 64 entries, because WriteDescriptorToFile always
                // writes 64 group codes and 64 offsets.
                if (idescriptor.DataGroupCnt > iDescriptorGroupCount)
                {
                    idescriptor.iMaxGroup = idescriptor.DataGroupCnt;
                }
                else
                {
                    idescriptor.iMaxGroup = iDescriptorGroupCount;
                }
                idescriptor.GroupMap = 0;
                idescriptor.iGroupMapExt = new byte[idescriptor.iMaxGroup];
                idescriptor.iGroupCodeExt = new int[idescriptor.iMaxGroup];
                idescriptor.iGroupOffsetExt = new long[idescriptor.iMaxGroup];

                Group = new DataGroup[idescriptor.DataGroupCnt];
                // Above 64 groups the extension tables follow the 1024-byte descriptor: 4-byte
                // codes, then 8-byte offsets, then 1-byte map entries. Groups then start at the
                // next 1024 boundary. For example, 100 groups give codes at 1024, offsets at 1424,
                // map at 2224 ending at 2324, so gStart is 3072.
                if (idescriptor.DataGroupCnt > iDescriptorGroupCount)
                {
                    idescriptor.iGroupCodePtr = iGLength;
                    idescriptor.iGroupOffsetPtr = idescriptor.iGroupCodePtr + 4 * idescriptor.DataGroupCnt;
                    idescriptor.iGroupMapPtr = idescriptor.iGroupOffsetPtr + 8 * idescriptor.DataGroupCnt;
                    gStart = idescriptor.iGroupMapPtr + idescriptor.DataGroupCnt;
                    gStart = (long)Math.Ceiling(gStart / (double)iGLength);
                    gStart = gStart * iGLength;
                }
                else
                {
                    // Zero pointers mark that no extension tables exist; groups then start
                    // directly after the descriptor at 1024.
                    idescriptor.iGroupMapPtr = 0;
                    idescriptor.iGroupCodePtr = 0;
                    idescriptor.iGroupOffsetPtr = 0;
                    gStart = iGLength;
                }
                wdescriptor.DataGroupCnt = idescriptor.DataGroupCnt;
                
                wdescriptor.iGroupMapExt = new byte[idescriptor.iMaxGroup];
                wdescriptor.iGroupCodeExt = new int[idescriptor.iMaxGroup];
                wdescriptor.iGroupOffsetExt = new long[idescriptor.iMaxGroup];
            }
            get
            {
                return idescriptor.DataGroupCnt;
            }
        } // DataGroupCnt
        /// <summary>
        /// Channel capacity of the template header, never below 32. Setting it replaces the byte
        /// map with a new array and refills only its first 32 entries from DataCHMap, so bytes for
        /// channels 32 and above start off.
        /// </summary>
        public int MaxCH
        {
            set
            {
                if (value > iGroupChCount)
                {
                    header.iMaxCh = value;
                }
                else
                {
                    header.iMaxCh = iGroupChCount;
                }
                header.iDataChMapExt = new byte[header.iMaxCh];
                syncChMap(0);
            }
            get
            {
                return header.iMaxCh;
            }
        } // MaxCH
        /// <summary>
        /// Builds groups BgroupIndex..EgroupIndex (in either order) from the template header. Each
        /// group gets a copy of the header, a CH array of DataCHCnt entries, and typed Y and X
        /// arrays only for channels that are on. With MultiBlockOn the arrays are [DataLength,
        /// DataBlockCnt], except the all-block X arrays, which stay one-dimensional. Returns 2 for
        /// a negative start, 1 at the first index past the group count (earlier groups in the range
        /// are already built), and 0 otherwise.
        /// </summary>
        public long dimData(int BgroupIndex, int EgroupIndex, bool MultiBlockOn)
        {
            string VTypeString;
            int i, k;
            if (EgroupIndex < BgroupIndex)
            {
                k = BgroupIndex;
                BgroupIndex = EgroupIndex;
                EgroupIndex = k;
            }
            if (BgroupIndex < 0) { return 2; }
            for (i = BgroupIndex; i <= EgroupIndex; i++)
            {
                if (i >= idescriptor.DataGroupCnt) { return 1; }
                // A fresh DataGroup is created each time, so any earlier arrays of this group are
                // released rather than reused.
                Group[i] = new DataGroup();
                setGroupHeader(i);
                // CH has DataCHCnt slots. Channels that are off stay null, and the MaxMin methods
                // skip those nulls.
                Group[i].CH = new DataCH[Group[i].Header.DataCHCnt];
                if (MultiBlockOn)
                {
                    Group[i].MultiBlockOperation = true;
                    for (k = 0; k < Group[i].Header.DataCHCnt; k++)
                    {
                        if (Group[i].isChOn(k))
                        {
                            Group[i].CH[k] = new DataCH();
                            // The array element type comes from the header code through
                            // VTypeString, so an unknown code produces Single arrays.
                            VTypeString = this.VTypeString(Group[i].Header.YType);
                            Group[i].CH[k].Y = Array.CreateInstance(Type.GetType(VTypeString), 
                                Group[i].Header.DataLength, Group[i].Header.DataBlockCnt);
                            if (Group[i].Header.DataType == (int)DataType.XYXY)
                            {
                                VTypeString = this.VTypeString(Group[i].Header.XType);
                                Group[i].CH[k].X = Array.CreateInstance(Type.GetType(VTypeString), 
                                    Group[i].Header.DataLength, Group[i].Header.DataBlockCnt);
                            }
                            // XXXYYYALLBLOCK keeps one X per channel for all blocks, so that X
                            // stays one-dimensional even in multi-block mode.
                            if (Group[i].Header.DataType == (int)DataType.XXXYYYALLBLOCK)
                            {
                                VTypeString = this.VTypeString(Group[i].Header.XType);
                                Group[i].CH[k].X = Array.CreateInstance(Type.GetType(VTypeString), 
                                    Group[i].Header.DataLength);
                            }
                        }
                    }
                    // For XYYY the X lives once in the group, and each on channel's X refers to
                    // that same array. A change made through one channel's X is therefore seen by
                    // all of them.
                    if (Group[i].Header.DataType == (int)DataType.XYYY)
                    {
                        VTypeString = this.VTypeString(Group[i].Header.XType);
                        Group[i].X = Array.CreateInstance(Type.GetType(VTypeString), 
                            Group[i].Header.DataLength, Group[i].Header.DataBlockCnt);
                        for (k = 0; k < Group[i].Header.DataCHCnt; k++)
                        {
                            if (Group[i].isChOn(k))
                            {
                                Group[i].CH[k].X = Group[i].X;
                            }
                        }
                    }
                    // XYYYALLBLOCK uses one one-dimensional X for all blocks, shared by every on
                    // channel.
                    if (Group[i].Header.DataType == (int)DataType.XYYYALLBLOCK)
                    {
                        VTypeString = this.VTypeString(Group[i].Header.XType);
                        Group[i].X = Array.CreateInstance(Type.GetType(VTypeString), 
                            Group[i].Header.DataLength);
                        for (k = 0; k < Group[i].Header.DataCHCnt; k++)
                        {
                            if (Group[i].isChOn(k))
                            {
                                Group[i].CH[k].X = Group[i].X;
                            }
                        }
                    }
                }
                else
                {
                    Group[i].MultiBlockOperation = false;
                    for (k = 0; k < Group[i].Header.DataCHCnt; k++)
                    {
                        if (Group[i].isChOn(k))
                        {
                            Group[i].CH[k] = new DataCH();
                            VTypeString = this.VTypeString(Group[i].Header.YType);
                            // A single-block group holds one block per array, so Y is
                            // one-dimensional with DataLength samples.
                            Group[i].CH[k].Y = Array.CreateInstance(Type.GetType(VTypeString),Group[i].Header.DataLength);
                            if (Group[i].Header.DataType == (int)DataType.XYXY || Group[i].Header.DataType == (int)DataType.XXXYYYALLBLOCK)
                            {
                                VTypeString = this.VTypeString(Group[i].Header.XType);
                                Group[i].CH[k].X = Array.CreateInstance(Type.GetType(VTypeString), Group[i].Header.DataLength);
                            }

                        }
                    }
                    // With one block, XYYY and XYYYALLBLOCK are handled the same way: one shared
                    // one-dimensional X.
                    if (Group[i].Header.DataType == (int)DataType.XYYY || Group[i].Header.DataType == (int)DataType.XYYYALLBLOCK)
                    {
                        VTypeString = this.VTypeString(Group[i].Header.XType);
                        Group[i].X = Array.CreateInstance(Type.GetType(VTypeString),Group[i].Header.DataLength);
                        for (k = 0; k < Group[i].Header.DataCHCnt; k++)
                        {
                            if (Group[i].isChOn(k))
                            {
                                Group[i].CH[k].X = Group[i].X;
                            }
                        }
                    }
                }
                // The byte map is updated first; syncGroupMap(1) after the loop rebuilds the
                // 64-bit GroupMap from it.
                idescriptor.iGroupMapExt[i] = 1;
                resetChConst(i);
                resetChInfo(i);
            }
            syncGroupMap(1);
            return 0;
        } // dimData
        /// <summary>
        /// Drops the groups in the range (in either order) and marks them off in both map forms.
        /// The return codes match dimData: 2 for a negative start, 1 past the group count.
        /// </summary>
        public long DeleteData(int BgroupIndex, int EgroupIndex)
        {
            int i, k;
            if (EgroupIndex < BgroupIndex)
            {
                k = BgroupIndex;
                BgroupIndex = EgroupIndex;
                EgroupIndex = k;
            }
            if (BgroupIndex < 0) { return 2; }
            for (i = BgroupIndex; i <= EgroupIndex; i++)
            {
                if (i >= idescriptor.DataGroupCnt) { return 1; }
                Group[i] = null;
                idescriptor.iGroupMapExt[i] = 0;
            }
            syncGroupMap(1);
            return 0;
        } // DeleteData
        /// <summary>
        /// Reallocates one channel of a built group with the group's current shape, and marks it on
        /// in the byte map and, for channels below 32, in DataCHMap. Returns 1 for a group index
        /// out of range, 2 if the group is not on, and 3 for a channel outside DataCHCnt. The new
        /// channel's constants are set to 1 and its info is cleared.
        /// </summary>
        public long redimCH(int groupIndex, int chIndex)
        {
            if (groupIndex < 0 || groupIndex >= idescriptor.DataGroupCnt) { return 1; }
            if (IsGroupOn(groupIndex) != 1) { return 2; }
            if (chIndex < 0 || Group[groupIndex].Header.DataCHCnt <= chIndex) { return 3; }
            string VTypeString;
            // The shape follows the group's MultiBlockOperation flag set by dimData, not an
            // argument, so the new channel matches its siblings.
            if (Group[groupIndex].MultiBlockOperation)
            {
                if (Group[groupIndex].Header.DataCHCnt > chIndex)
                {
                    Group[groupIndex].CH[chIndex] = new DataCH();
                    VTypeString = this.VTypeString(Group[groupIndex].Header.YType);
                    Group[groupIndex].CH[chIndex].Y = Array.CreateInstance(Type.GetType(VTypeString),
                        Group[groupIndex].Header.DataLength, Group[groupIndex].Header.DataBlockCnt);
                    Group[groupIndex].Header.iDataChMapExt[chIndex] = 1;
                    if (Group[groupIndex].Header.DataType == (int)DataType.XYXY)
                    {
                        VTypeString = this.VTypeString(Group[groupIndex].Header.XType);
                        Group[groupIndex].CH[chIndex].X = Array.CreateInstance(Type.GetType(VTypeString),
                            Group[groupIndex].Header.DataLength, Group[groupIndex].Header.DataBlockCnt);
                    }
                    if (Group[groupIndex].Header.DataType == (int)DataType.XXXYYYALLBLOCK)
                    {
                        VTypeString = this.VTypeString(Group[groupIndex].Header.XType);
                        Group[groupIndex].CH[chIndex].X = Array.CreateInstance(Type.GetType(VTypeString),
                            Group[groupIndex].Header.DataLength);
                    }
                }
            }
            else
            {
                Group[groupIndex].MultiBlockOperation = false;
                Group[groupIndex].CH[chIndex] = new DataCH();
                VTypeString = this.VTypeString(Group[groupIndex].Header.YType);
                Group[groupIndex].CH[chIndex].Y = Array.CreateInstance(Type.GetType(VTypeString), Group[groupIndex].Header.DataLength);
                Group[groupIndex].Header.iDataChMapExt[chIndex] = 1;
                if (Group[groupIndex].Header.DataType == (int)DataType.XYXY || Group[groupIndex].Header.DataType == (int)DataType.XXXYYYALLBLOCK)
                {
                    VTypeString = this.VTypeString(Group[groupIndex].Header.XType);
                    Group[groupIndex].CH[chIndex].X = Array.CreateInstance(Type.GetType(VTypeString), Group[groupIndex].Header.DataLength);
                }
            }
            // For shared-X types the channel points at the group's X, which dimData already
            // allocated; the X is not reallocated here.
            if (Group[groupIndex].Header.DataType == (int)DataType.XYYY || Group[groupIndex].Header.DataType == (int)DataType.XYYYALLBLOCK)
            {
                Group[groupIndex].CH[chIndex].X = Group[groupIndex].X;
            }
            if (chIndex < iGroupChCount)
            {
                Group[groupIndex].Header.DataCHMap = iSetBitOn(Group[groupIndex].Header.DataCHMap, chIndex);
            }
            Group[groupIndex].CH[chIndex].XConst = 1.0f;
            Group[groupIndex].CH[chIndex].YConst = 1.0f;
            Group[groupIndex].CH[chIndex].chInfo = "";
            return 0;
        } // redimCH
        /// <summary>
        /// Nulls one channel and clears its on state in the byte map and, below 32, in DataCHMap.
        /// Only the channel index is checked against DataCHCnt, so the group at groupIndex must
        /// already be built.
        /// </summary>
        public long DeleteCH(int groupIndex, int chIndex)
        {
            if (groupIndex < 0 || groupIndex >= idescriptor.DataGroupCnt) { return 1; }
            if (chIndex < 0 || Group[groupIndex].Header.DataCHCnt <= chIndex) { return 3; }
            if (Group[groupIndex].Header.DataCHCnt > chIndex)
            {
                Group[groupIndex].CH[chIndex] = null;
                Group[groupIndex].Header.iDataChMapExt[chIndex] = 0;
                if (chIndex < iGroupChCount)
                {
                    Group[groupIndex].Header.DataCHMap = iSetBitOff(Group[groupIndex].Header.DataCHMap, chIndex);
                }
            }
            return 0;
        } // DeleteCH
        /// <summary>
        /// Turns a channel on in the template header, not in any built group; groups built later by
        /// dimData copy it. Indexes outside 0..iMaxCh-1 are ignored.
        /// </summary>
        public void setChOn(int chNdx)
        {
            if (chNdx >= header.iMaxCh || chNdx < 0) { return; }
            if (chNdx < iGroupChCount)
            {
                // Pulling the bits into the bytes first keeps any DataCHMap value the caller set
                // directly.
                syncChMap(0); //in case ch map is not synchronous due to previous operations
                header.iDataChMapExt[chNdx] = 1;
                // Rebuilds DataCHMap from the byte map so that both forms agree again.
                syncChMap(1);
            }
            else
            {
                // Channels 32 and above exist only in the byte map, so no bit is set for them.
                header.iDataChMapExt[chNdx] = 1;
            }
        } // setChOn
        /// <summary>
        /// Mirror of setChOn: turns a template channel off, with the same range rule and the same
        /// two-step sync for channels below 32.
        /// </summary>
        public void setChOff(int chNdx)
        {
            if (chNdx >= header.iMaxCh || chNdx < 0) { return; }
            if (chNdx < iGroupChCount)
            {
                syncChMap(0); //in case ch map is not synchronous due to previous operations
                header.iDataChMapExt[chNdx] = 0;
                syncChMap(1);
            }
            else
            {
                header.iDataChMapExt[chNdx] = 0;
            }
        } // setChOff
        /// <summary>
        /// Returns the byte-map value for the group, 1 or 0. Any exception, such as an index
        /// outside the table, is reported as 0.
        /// </summary>
        public long IsGroupOn(int groupNdx)
        {
            try
            {
                return idescriptor.iGroupMapExt[groupNdx];
            }
            catch (Exception)
            {
                return 0;
            }
        } // IsGroupOn
        /// <summary>
        /// Reads a built group's channel byte map. A null group or an out-of-range index raises an
        /// exception, and that exception becomes 0.
        /// </summary>
        public long IsChOn(int groupIndex, int chIndex)
        {
            try
            {
                return Group[groupIndex].Header.iDataChMapExt[chIndex];
            }
            catch (Exception)
            {
                return 0;
            }
        } // IsChOn

        #region bit manipulation
        /// <summary>
        /// Tests bit bitIndex of number. C# masks a long shift count to six bits, so bitIndex 64
        /// tests bit 0.
        /// </summary>
        public bool IsBitOn(long number, int bitIndex)
        {
            bool returnVal;
            returnVal = Convert.ToBoolean((number >> bitIndex) & 1);
            return returnVal;
        } // IsBitOn
        /// <summary>
        /// Counts the set bits among the low 64 bits of number. For example, 14 (binary 1110) gives
        /// 3.
        /// </summary>
        public long OnCount(long number)
        {
            long returnVal = 0;
            long bit;
            for (int i = 0; i < iDescriptorGroupCount; i++)
            {
                bit = (number >> i) & 1;
                if (bit == 1)
                {
                    returnVal++;
                }
            }
            return returnVal;
        } // OnCount
        /// <summary>
        /// Returns number with one bit set. Offsets outside 0..63 return the number unchanged.
        /// </summary>
        public long iSetBitOn(long number, int bitOffset)
        {
            if (bitOffset < 0 || bitOffset > 63) { return number; }
            Int64 iMask = 0x0000000000000001;
            iMask = iMask << bitOffset;

            number = number | iMask;
            return number;
        } // iSetBitOn
        /// <summary>
        /// For int, offset 31 sets the sign bit, so the result is negative: iSetBitOn(0, 31) equals
        /// int.MinValue.
        /// </summary>
        public int iSetBitOn(int number, int bitOffset)
        {
            if (bitOffset < 0 || bitOffset > 31) { return number; }
            Int32 iMask = 0x00000001;
            iMask = iMask << bitOffset;

            number = number | iMask;
            return number;
        } // iSetBitOn
        public uint iSetBitOn(uint number, int bitOffset)
        {
            if (bitOffset < 0 || bitOffset > 31) { return number; }
            UInt32 iMask = 0x00000001;
            iMask = iMask << bitOffset;

            number = number | iMask;
            return number;
        } // iSetBitOn
        /// <summary>
        /// Clears one bit by De Morgan's rule, since ~(~n | m) equals n &amp; ~m. For example, with
        /// n = 1011 and offset 1, ~n | 0010 has bit 1 set, and inverting it gives 1001.
        /// </summary>
        public long iSetBitOff(long number, int bitOffset)
        {
            if (bitOffset < 0 || bitOffset > 63) { return number; }
            Int64 iMask, iMask2;
            iMask = 0x0000000000000001;
            iMask2 = ~number;
            iMask = iMask << bitOffset;

            iMask2 = iMask2 | iMask;
            number = ~iMask2;

            return number;
        } // iSetBitOff
        public int iSetBitOff(int number, int bitOffset)
        {
            if (bitOffset < 0 || bitOffset > 31) { return number; }
            Int32 iMask, iMask2;
            iMask = 0x00000001;
            iMask2 = ~number;
            iMask = iMask << bitOffset;

            iMask2 = iMask2 | iMask;
            number = ~iMask2;

            return number;
        } // iSetBitOff
        public uint iSetBitOff(uint number, int bitOffset)
        {
            if (bitOffset < 0 || bitOffset > 31) { return number; }
            UInt32 iMask, iMask2;
            iMask = 0x00000001;
            iMask2 = ~number;
            iMask = iMask << bitOffset;

            iMask2 = iMask2 | iMask;
            number = ~iMask2;

            return number;
        } // iSetBitOff
        /// <summary>
        /// Reads bit chIndex. C# masks the shift count (5 bits for uint, 6 for long), so indexes
        /// past the width wrap around.
        /// </summary>
        private long IsDimOn(uint number, int chIndex)
        {
            long returnVal = (number >> chIndex) & 1;
            return returnVal;
        } // IsDimOn
        private long IsDimOn(long number, int chIndex)
        {
            long returnVal = (number >> chIndex) & 1;
            return returnVal;
        } // IsDimOn

        #endregion
        /// <summary>
        /// Copies group on/off state between the 64-bit GroupMap and the byte map. Mode 0 fills
        /// bytes 0..63 from the bits; mode 1 clears the bits and rebuilds them from the bytes.
        /// Entries 64 and above exist only in the byte map, and any other mode value does nothing.
        /// </summary>
        private void syncGroupMap(int mode)
        {
            int i;

            switch (mode)
            {
                case 0: //mutiple to single
                    for (i = 0; i < idescriptor.iGroupMapExt.Length; i++)
                    {
                        if (i < iDescriptorGroupCount)
                        {
                            idescriptor.iGroupMapExt[i] = (byte)((idescriptor.GroupMap >> i) & 1);
                        }
                    }
                    break;
                case 1: //single to multiple
                    idescriptor.GroupMap = 0;
                    for (i = 0; i < idescriptor.iGroupMapExt.Length; i++)
                    {
                        if (idescriptor.iGroupMapExt[i] == 1)
                        {
                            if (i < iDescriptorGroupCount)
                            {
                                idescriptor.GroupMap = iSetBitOn(idescriptor.GroupMap, i);
                            }
                        }
                    }
                    break;
            }// switch
        } // syncGroupMap
        /// <summary>
        /// Same scheme for the template header's channels, using the 32-bit DataCHMap. Mode 0
        /// leaves byte entries 32 and above as they are, and mode 1 ignores them when rebuilding
        /// the bits.
        /// </summary>
        private void syncChMap(int mode)
        {
            int i;

            switch (mode)
            {
                case 0: //mutiple to single			
                    for (i = 0; i < header.iDataChMapExt.Length; i++)
                    {
                        if (i < iGroupChCount)
                        {
                            header.iDataChMapExt[i] = (byte)((header.DataCHMap >> i) & 1);
                        }
                    }
                    break;
                case 1: //single to multiple
                    header.DataCHMap = 0;
                    for (i = 0; i < header.iDataChMapExt.Length; i++)
                    {
                        if (header.iDataChMapExt[i] == 1)
                        {
                            if (i < iGroupChCount)
                            {
                                header.DataCHMap = iSetBitOn(header.DataCHMap, i);
                            }
                        }
                    }
                    break;
            }//switch
        } // syncChMap
        /// <summary>
        /// On-disk header size. It is 256 for up to 32 channels; otherwise it is 256 plus one byte
        /// per channel, rounded up to a multiple of 256. For example, 100 channels give 356, which
        /// rounds up to 512.
        /// </summary>
        private int groupHeaderLength(DataHeader hd)
        {
            if (hd.iMaxCh > iGroupChCount)
            {
                int Length = hd.iMaxCh + iHLength;
                Length = (int)Math.Ceiling(Length / (double)iHLength) * iHLength;
                return Length;
            }
            else
            {
                return iHLength;
            }
        } // groupHeaderLength
        /// <summary>
        /// Copies the template header into Group[groupIndex], which must already exist. It first
        /// forces iMaxCh to at least 32, DataCHCnt to at most iMaxCh, and the first 32 map bytes to
        /// agree with DataCHMap; these changes also stay in the template.
        /// </summary>
        private void setGroupHeader(int groupIndex)
        {
            if (header.iMaxCh < iGroupChCount) { header.iMaxCh = iGroupChCount; }
            if (header.iMaxCh < header.DataCHCnt) { header.DataCHCnt = header.iMaxCh; }
            syncChMap(0);
            Group[groupIndex].Header.DataDescription = header.DataDescription;
            Group[groupIndex].Header.DataCHCnt = header.DataCHCnt;
            Group[groupIndex].Header.DataType = header.DataType;
            Group[groupIndex].Header.DataLength = header.DataLength;
            Group[groupIndex].Header.DataCHMap = header.DataCHMap;
            Group[groupIndex].Header.XDomain = header.XDomain;
            Group[groupIndex].Header.XType = header.XType;
            Group[groupIndex].Header.XSpacingLogLin = header.XSpacingLogLin;
            Group[groupIndex].Header.YDomain = header.YDomain;
            Group[groupIndex].Header.YType = header.YType;
            Group[groupIndex].Header.DataBlockCnt = header.DataBlockCnt;
            Group[groupIndex].Header.XSpacing = header.XSpacing;
            Group[groupIndex].Header.iDimOnOff = header.iDimOnOff;
            Group[groupIndex].Header.Xref = header.Xref;
            Group[groupIndex].Header.X1SpacingLogLin = header.X1SpacingLogLin;
            Group[groupIndex].Header.X1Spacing = header.X1Spacing;
            Group[groupIndex].Header.X1ref = header.X1ref;
            Group[groupIndex].Header.iMaxCh = header.iMaxCh;
            Group[groupIndex].Header.iDataChMapExt = new byte[header.iMaxCh];
            // The group gets its own clone of the map, so later setChOn or setChOff calls on the
            // template do not reach groups that are already built.
            Group[groupIndex].Header.iDataChMapExt = (byte[])header.iDataChMapExt.Clone();
        } // setGroupHeader

        /// <summary>
        /// Moves every template channel's on state up one index, so channel i takes the state of
        /// channel i - 1. It then turns channel 0 off and rebuilds DataCHMap. The top entry's state
        /// is dropped. For example, channels 0 and 2 on becomes channels 1 and 3 on.
        /// </summary>
        private void shiftChL()
        {
            int upperPosition = header.iDataChMapExt.Length;
            for (int i = upperPosition - 1; i > 0; i--)
            {
                header.iDataChMapExt[i] = header.iDataChMapExt[i - 1];
            }
            header.iDataChMapExt[0] = 0;
            syncChMap(1);
        } // shiftChL
        /// <summary>
        /// Counts on entries among the first DataCHCnt bytes of a header's map. This equals the
        /// number of channel records in each block of the file.
        /// </summary>
        private long chOnCnt(DataHeader rhd)
        {
            long returnVal = 0;
            for (int i = 0; i < rhd.DataCHCnt; i++)
            {
                if (rhd.iDataChMapExt[i] == 1)
                {
                    returnVal++;
                }
            }
            return returnVal;
        } // chOnCnt
        /// <summary>
        /// Bytes one value of the type code takes in the file, matching what ReadBack reads and
        /// ValWriteTo writes. Unknown codes count as 4, like the Single they fall back to.
        /// </summary>
        private int igetByte(int type)
        {
            int returnVal;
            switch (type)
            {
                case (int)ValueType.SINGLE:
                    returnVal = 4;
                    break;
                case (int)ValueType.DOUBLE:
                    returnVal = 8;
                    break;
                case (int)ValueType.BYTE:
                    returnVal = 1;
                    break;
                case (int)ValueType.INT16:
                    returnVal = 2;
                    break;
                case (int)ValueType.INT32:
                    returnVal = 4;
                    break;
                case (int)ValueType.INT64:
                    returnVal = 8;
                    break;
                case (int)ValueType.UINT16:
                    returnVal = 2;
                    break;
                case (int)ValueType.UINT32:
                    returnVal = 4;
                    break;
                case (int)ValueType.UINT64:
                    returnVal = 8;
                    break;
                case (int)ValueType.DATE:
                    returnVal = 8;
                    break;
                default:
                    returnVal = 4;
                    break;
            }
            return returnVal;
        } // igetByte
        /// <summary>
        /// Reads one element as a float. For rank-2 arrays index2 selects the block column; for
        /// rank-1 arrays it is ignored. The boxed value must be exactly the .NET type the code
        /// names, because an unboxing cast needs an exact match; dates convert through ToOADate.
        /// </summary>
        private float Vcasting(Array arr, int index1, int index2, int valueType)
        {
            float value;
            if (arr.Rank == 2)
            {
                switch (valueType)
                {
                    case (int)ValueType.BYTE:
                        value = (float)((byte)arr.GetValue(index1, index2));
                        break;
                    case (int)ValueType.DATE:
                        value = (float)((DateTime)arr.GetValue(index1, index2)).ToOADate();
                        break;
                    case (int)ValueType.DOUBLE:
                        value = (float)((double)arr.GetValue(index1, index2));
                        break;
                    case (int)ValueType.INT16:
                        value = (float)((Int16)arr.GetValue(index1, index2));
                        break;
                    case (int)ValueType.INT32:
                        value = (float)((Int32)arr.GetValue(index1, index2));
                        break;
                    case (int)ValueType.INT64:
                        value = (float)((Int64)arr.GetValue(index1, index2));
                        break;
                    case (int)ValueType.SINGLE:
                        value = (float)arr.GetValue(index1, index2);
                        break;
                    case (int)ValueType.UINT16:
                        value = (float)((UInt16)arr.GetValue(index1, index2));
                        break;
                    case (int)ValueType.UINT32:
                        value = (float)((UInt32)arr.GetValue(index1, index2));
                        break;
                    case (int)ValueType.UINT64:
                        value = (float)((UInt64)arr.GetValue(index1, index2));
                        break;
                    default:
                        value = (float)arr.GetValue(index1, index2);
                        break;
                }
            }
            else
            {
                switch (valueType)
                {
                    case (int)ValueType.BYTE:
                        value = (float)((byte)arr.GetValue(index1));
                        break;
                    case (int)ValueType.DATE:
                        value = (float)((DateTime)arr.GetValue(index1)).ToOADate();
                        break;
                    case (int)ValueType.DOUBLE:
                        value = (float)((double)arr.GetValue(index1));
                        break;
                    case (int)ValueType.INT16:
                        value = (float)((Int16)arr.GetValue(index1));
                        break;
                    case (int)ValueType.INT32:
                        value = (float)((Int32)arr.GetValue(index1));
                        break;
                    case (int)ValueType.INT64:
                        value = (float)((Int64)arr.GetValue(index1));
                        break;
                    case (int)ValueType.SINGLE:
                        value = (float)arr.GetValue(index1);
                        break;
                    case (int)ValueType.UINT16:
                        value = (float)((UInt16)arr.GetValue(index1));
                        break;
                    case (int)ValueType.UINT32:
                        value = (float)((UInt32)arr.GetValue(index1));
                        break;
                    case (int)ValueType.UINT64:
                        value = (float)((UInt64)arr.GetValue(index1));
                        break;
                    default:
                        value = (float)arr.GetValue(index1);
                        break;
                }
            }
            return value;
        } // Vcasting
        /// <summary>
        /// Type names that dimData and redimCH pass to Type.GetType. These are core System types,
        /// so the name alone is enough to resolve them.
        /// </summary>
        private string VTypeString(int VType)
        {
            string returnString = null;
            switch (VType)
            {
                case (int)ValueType.SINGLE:
                    returnString = "System.Single";
                    break;
                case (int)ValueType.DOUBLE:
                    returnString = "System.Double";
                    break;
                case (int)ValueType.BYTE:
                    returnString = "System.Byte";
                    break;
                case (int)ValueType.INT16:
                    returnString = "System.Int16";
                    break;
                case (int)ValueType.INT32:
                    returnString = "System.Int32";
                    break;
                case (int)ValueType.INT64:
                    returnString = "System.Int64";
                    break;
                case (int)ValueType.UINT16:
                    returnString = "System.UInt16";
                    break;
                case (int)ValueType.UINT32:
                    returnString = "System.UInt32";
                    break;
                case (int)ValueType.UINT64:
                    returnString = "System.UInt64";
                    break;
                case (int)ValueType.DATE:
                    returnString = "System.DateTime";
                    break;
                default:
                    returnString = "System.Single";
                    break;
            }
            return returnString;
        } // VTypeString
        /// <summary>
        /// Reads one value in BinaryReader's little-endian layout. DATE is read as a double and
        /// turned into a DateTime with FromOADate, the inverse of ValWriteTo.
        /// </summary>
        private object ReadBack(BinaryReader r, int VType)
        {
            object returnValue;
            switch (VType)
            {
                case (int)ValueType.SINGLE:
                    returnValue = r.ReadSingle();
                    break;
                case (int)ValueType.DOUBLE:
                    returnValue = r.ReadDouble();
                    break;
                case (int)ValueType.BYTE:
                    returnValue = r.ReadByte();
                    break;
                case (int)ValueType.INT16:
                    returnValue = r.ReadInt16();
                    break;
                case (int)ValueType.INT32:
                    returnValue = r.ReadInt32();
                    break;
                case (int)ValueType.INT64:
                    returnValue = r.ReadInt64();
                    break;
                case (int)ValueType.UINT16:
                    returnValue = r.ReadUInt16();
                    break;
                case (int)ValueType.UINT32:
                    returnValue = r.ReadUInt32();
                    break;
                case (int)ValueType.UINT64:
                    returnValue = r.ReadUInt64();
                    break;
                case (int)ValueType.DATE:
                    returnValue = DateTime.FromOADate(r.ReadDouble());
                    break;
                default:
                    returnValue = r.ReadSingle();
                    break;
            }
            return returnValue;
        } // ReadBack
        /// <summary>
        /// val must be boxed as the exact type for the code, or the unboxing cast throws
        /// InvalidCastException. The bytes written match igetByte for every code.
        /// </summary>
        private void ValWriteTo(BinaryWriter w, object val, int VType)
        {
            switch (VType)
            {
                case (int)ValueType.SINGLE:
                    w.Write((float)val);
                    break;
                case (int)ValueType.DOUBLE:
                    w.Write((double)val);
                    break;
                case (int)ValueType.BYTE:
                    w.Write((byte)val);
                    break;
                case (int)ValueType.INT16:
                    w.Write((Int16)val);
                    break;
                case (int)ValueType.INT32:
                    w.Write((Int32)val);
                    break;
                case (int)ValueType.INT64:
                    w.Write((Int64)val);
                    break;
                case (int)ValueType.UINT16:
                    w.Write((UInt16)val);
                    break;
                case (int)ValueType.UINT32:
                    w.Write((UInt32)val);
                    break;
                case (int)ValueType.UINT64:
                    w.Write((UInt64)val);
                    break;
                case (int)ValueType.DATE:
                    DateTime DateTimetemp = (DateTime)val;
                    w.Write((double)(DateTimetemp.ToOADate()));
                    break;
                default:
                    w.Write((float)val);
                    break;
            }
        } // ValWriteTo
        /// <summary>
        /// Copies OutData.Length elements of InData into OutData as floats, starting at index Bndx
        /// of dimension 0; block and dim2 fix the other indexes for rank 2 and rank 3. The element
        /// type is chosen by the array type's full name, e.g. "System.Double[,]". Any other element
        /// type or rank leaves OutData unchanged. Double, Int64 and UInt64 values may lose
        /// precision in float.
        /// </summary>
        private void ArrToFloat(Array InData, int Bndx, int block, int dim2, float[] OutData)
        {
            int i;
            int dim;
            string valueTypeFullName;
            // GetUpperBound(0) + 1 is OutData's length, so OutData sets how many elements are
            // read. InData must hold at least Bndx plus that many along dimension 0.
            dim = OutData.GetUpperBound(0) + 1;
            valueTypeFullName = InData.GetType().FullName;
            if (InData.Rank == 1)
            {
                if (valueTypeFullName == "System.Single[]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (float)InData.GetValue(i + Bndx);
                    }
                    return;
                }
                if (valueTypeFullName == "System.Int32[]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (Int32)InData.GetValue(i + Bndx);
                    }
                    return;
                }
                if (valueTypeFullName == "System.Byte[]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (byte)InData.GetValue(i + Bndx);
                    }
                    return;
                }
                if (valueTypeFullName == "System.DateTime[]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (float)((DateTime)InData.GetValue(i + Bndx)).ToOADate();
                    }
                    return;
                }
                if  (valueTypeFullName == "System.Double[]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (float)((double)InData.GetValue(i + Bndx));
                    }
                    return;
                }
                if (valueTypeFullName == "System.Int16[]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (Int16)InData.GetValue(i + Bndx);
                    }
                    return;
                }
                if (valueTypeFullName == "System.Int64[]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (Int64)InData.GetValue(i + Bndx);
                    }
                    return;
                }
                if (valueTypeFullName == "System.UInt16[]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (UInt16)InData.GetValue(i + Bndx);
                    }
                    return;
                }
                if (valueTypeFullName == "System.UInt32[]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (UInt32)InData.GetValue(i + Bndx);
                    }
                    return;
                }
                if (valueTypeFullName == "System.UInt64[]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (UInt64)InData.GetValue(i + Bndx);
                    }
                    return;
                }
            }
            if (InData.Rank == 2)
            {
                if (valueTypeFullName == "System.Single[,]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (float)InData.GetValue(i + Bndx, block);
                    }
                    return;
                }
                if (valueTypeFullName == "System.Int32[,]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (Int32)InData.GetValue(i + Bndx, block);
                    }
                    return;
                }
                if (valueTypeFullName == "System.Byte[,]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (byte)InData.GetValue(i + Bndx, block);
                    }
                    return;
                }
                if (valueTypeFullName == "System.DateTime[,]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (float)((DateTime)InData.GetValue(i + Bndx, block)).ToOADate();
                    }
                    return;
                }
                if (valueTypeFullName == "System.Double[,]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (float)((double)InData.GetValue(i + Bndx, block));
                    }
                    return;
                }
                if (valueTypeFullName == "System.Int16[,]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (Int16)InData.GetValue(i + Bndx, block);
                    }
                    return;
                }
                if (valueTypeFullName == "System.Int64[,]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (Int64)InData.GetValue(i + Bndx, block);
                    }
                    return;
                }
                if (valueTypeFullName == "System.UInt16[,]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (UInt16)InData.GetValue(i + Bndx, block);
                    }
                    return;
                }
                if ( valueTypeFullName == "System.UInt32[,]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (UInt32)InData.GetValue(i + Bndx, block);
                    }
                    return;
                }
                if (valueTypeFullName=="System.UInt64[,]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (UInt64)InData.GetValue(i + Bndx, block);
                    }
                    return;
                }
            }
            if (InData.Rank == 3)
            {
                if (valueTypeFullName == "System.Single[,,]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (float)InData.GetValue(i + Bndx, block, dim2);
                    }
                    return;
                }
                if (valueTypeFullName == "System.Int32[,,]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (Int32)InData.GetValue(i + Bndx, block, dim2);
                    }
                    return;
                }
                if (valueTypeFullName == "System.Byte[,,]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (byte)InData.GetValue(i + Bndx, block, dim2);
                    }
                    return;
                }
                if (valueTypeFullName == "System.DateTime[,,]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (float)((DateTime)InData.GetValue(i + Bndx, block, dim2)).ToOADate();
                    }
                    return;
                }
                if (valueTypeFullName == "System.Double[,,]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (float)((double)InData.GetValue(i + Bndx, block, dim2));
                    }
                    return;
                }
                if (valueTypeFullName == "System.Int16[,,]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (Int16)InData.GetValue(i + Bndx, block, dim2);
                    }
                    return;
                }
                if (valueTypeFullName == "System.Int64[,,]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (Int64)InData.GetValue(i + Bndx, block, dim2);
                    }
                    return;
                }
                if (valueTypeFullName == "System.UInt16[,,]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (UInt16)InData.GetValue(i + Bndx, block, dim2);
                    }
                    return;
                }
                if (valueTypeFullName == "System.UInt32[,,]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (UInt32)InData.GetValue(i + Bndx, block, dim2);
                    }
                    return;
                }
                if (valueTypeFullName == "System.UInt64[,,]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (UInt64)InData.GetValue(i + Bndx, block, dim2);
                    }
                    return;
                }
            } // if (InData.Rank = 3)
        } // ArrToFloat
        /// <summary>
        /// Same dispatch as ArrToFloat but widening into double, so only the 64-bit integer types
        /// can round. Single values pass through a float cast and then widen exactly.
        /// </summary>
        private void ArrToDouble(Array InData, int Bndx, int block, int dim2, double[] OutData)
        {
            int i;
            int dim;
            string valueTypeFullName;
            dim = OutData.GetUpperBound(0) + 1;
            valueTypeFullName = InData.GetType().FullName;
            if (InData.Rank == 1)
            {
                if (valueTypeFullName == "System.Single[]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (float)InData.GetValue(i + Bndx);
                    }
                    return;
                }
                if (valueTypeFullName == "System.Int32[]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (Int32)InData.GetValue(i + Bndx);
                    }
                    return;
                }
                if (valueTypeFullName == "System.Byte[]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (byte)InData.GetValue(i + Bndx);
                    }
                    return;
                }
                if (valueTypeFullName == "System.DateTime[]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (double)((DateTime)InData.GetValue(i + Bndx)).ToOADate();
                    }
                    return;
                }
                if (valueTypeFullName == "System.Double[]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (double)InData.GetValue(i + Bndx);
                    }
                    return;
                }
                if (valueTypeFullName == "System.Int16[]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (Int16)InData.GetValue(i + Bndx);
                    }
                    return;
                }
                if (valueTypeFullName == "System.Int64[]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (Int64)InData.GetValue(i + Bndx);
                    }
                    return;
                }
                if (valueTypeFullName == "System.UInt16[]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (UInt16)InData.GetValue(i + Bndx);
                    }
                    return;
                }
                if (valueTypeFullName == "System.UInt32[]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (UInt32)InData.GetValue(i + Bndx);
                    }
                    return;
                }
                if (valueTypeFullName == "System.UInt64[]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (UInt64)InData.GetValue(i + Bndx);
                    }
                    return;
                }
            }
            if (InData.Rank == 2)
            {
                if (valueTypeFullName == "System.Single[,]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (float)InData.GetValue(i + Bndx, block);
                    }
                    return;
                }
                if (valueTypeFullName == "System.Int32[,]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (Int32)InData.GetValue(i + Bndx, block);
                    }
                    return;
                }
                if (valueTypeFullName == "System.Byte[,]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (byte)InData.GetValue(i + Bndx, block);
                    }
                    return;
                }
                if (valueTypeFullName == "System.DateTime[,]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (double)((DateTime)InData.GetValue(i + Bndx, block)).ToOADate();
                    }
                    return;
                }
                if (valueTypeFullName == "System.Double[,]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (double)InData.GetValue(i + Bndx, block);
                    }
                    return;
                }
                if (valueTypeFullName == "System.Int16[,]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (Int16)InData.GetValue(i + Bndx, block);
                    }
                    return;
                }
                if (valueTypeFullName == "System.Int64[,]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (Int64)InData.GetValue(i + Bndx, block);
                    }
                    return;
                }
                if (valueTypeFullName == "System.UInt16[,]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (UInt16)InData.GetValue(i + Bndx, block);
                    }
                    return;
                }
                if (valueTypeFullName == "System.UInt32[,]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (UInt32)InData.GetValue(i + Bndx, block);
                    }
                    return;
                }
                if (valueTypeFullName == "System.UInt64[,]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (UInt64)InData.GetValue(i + Bndx, block);
                    }
                    return;
                }
            }
            if (InData.Rank == 3)
            {
                if (valueTypeFullName == "System.Single[,,]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (float)InData.GetValue(i + Bndx, block, dim2);
                    }
                    return;
                }
                if (valueTypeFullName == "System.Int32[,,]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (Int32)InData.GetValue(i + Bndx, block, dim2);
                    }
                    return;
                }
                if (valueTypeFullName == "System.Byte[,,]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (byte)InData.GetValue(i + Bndx, block, dim2);
                    }
                    return;
                }
                if (valueTypeFullName == "System.DateTime[,,]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (double)((DateTime)InData.GetValue(i + Bndx, block, dim2)).ToOADate();
                    }
                    return;
                }
                if (valueTypeFullName == "System.Double[,,]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (double)InData.GetValue(i + Bndx, block, dim2);
                    }
                    return;
                }
                if (valueTypeFullName == "System.Int16[,,]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (Int16)InData.GetValue(i + Bndx, block, dim2);
                    }
                    return;
                }
                if (valueTypeFullName == "System.Int64[,,]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (Int64)InData.GetValue(i + Bndx, block, dim2);
                    }
                    return;
                }
                if (valueTypeFullName == "System.UInt16[,,]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (UInt16)InData.GetValue(i + Bndx, block, dim2);
                    }
                    return;
                }
                if (valueTypeFullName == "System.UInt32[,,]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (UInt32)InData.GetValue(i + Bndx, block, dim2);
                    }
                    return;
                }
                if (valueTypeFullName == "System.UInt64[,,]")
                {
                    for (i = 0; i < dim; i++)
                    {
                        OutData[i] = (UInt64)InData.GetValue(i + Bndx, block, dim2);
                    }
                    return;
                }
            }
        } // ArrToDouble


        /// <summary>
        /// Writes the 1024-byte descriptor and assumes the stream is at position 0, since readers
        /// seek to fixed offsets from the start. Layout: 8 version characters, group count at 8,
        /// group map at 12 (written as 0 for now), nine unit values, 64 group codes from 56, 64
        /// offsets from 312 (written as 0), three zero ints, then at 836 the table size and three
        /// extension pointers, then padding. It also resets the write state so the next header goes
        /// to gStart.
        /// </summary>
        public void WriteDescriptorToFile(Stream fs)
        {
            int i;
            string strreserved;
            strreserved = new string('G', iGreservedLength);
            // BinaryWriter's default UTF-8 encoding writes each ASCII character as one byte, which
            // keeps the eight version characters at eight bytes.
            BinaryWriter w = new BinaryWriter(fs);

            w.Write(iversion.ToCharArray());
            w.Write(idescriptor.DataGroupCnt);
            // Remembered so that WriteHeaderToFile can come back and store the map as groups get
            // written.
            iGroupMapP = fs.Position;
            w.Write((long)0);      //temporal group map
            w.Write(idescriptor.units.Time);
            w.Write(idescriptor.units.Accel);
            w.Write(idescriptor.units.Force);
            w.Write(idescriptor.units.Vel);
            w.Write(idescriptor.units.Disp);
            w.Write(idescriptor.units.Energy);
            w.Write(idescriptor.units.Mass);
            w.Write(idescriptor.units.Tempr);
            w.Write(idescriptor.units.Humid);
            for (i = 0; i < iDescriptorGroupCount; i++)
            {
                w.Write(idescriptor.iGroupCodeExt[i]);
            }
            iGroupOffsetP = fs.Position;
            // Placeholder offsets; WriteHeaderToFile fills in each group's entry when it writes
            // that group's header.
            for (i = 0; i < iDescriptorGroupCount; i++)
            {
                w.Write((long)0);  //temporal group offset
            }
            w.Write((int)0); // extension long variable
            w.Write((int)0); // extension long variable
            w.Write((int)0); // extension long variable
            w.Write(idescriptor.iMaxGroup);
            w.Write(idescriptor.iGroupMapPtr);
            w.Write(idescriptor.iGroupCodePtr);
            w.Write(idescriptor.iGroupOffsetPtr);
            w.Write(strreserved.ToCharArray());
            // Reset so that the first header of any group counts as a new group, and the written
            // map starts empty.
            iGroup = -1;
            groupStartPtr = gStart;
            wdescriptor.GroupMap = 0;
        } // WriteDescriptorToFile
        /// <summary>
        /// Writes the header of a built group at groupStartPtr and records the group's offset and
        /// on state in the descriptor. Returns 3 for an index out of range, 1 if the group is not
        /// built, 2 when this group's header was the last one written, and 0 otherwise. After a
        /// return of 2, further data for that group is appended under the same header. Writing a
        /// group again after another group starts a new header, and the descriptor then points to
        /// the newer one.
        /// </summary>
        public long WriteHeaderToFile(Stream fs, int groupIndex)
        {
            int GroupNdx = groupIndex;
            if (GroupNdx < 0 || GroupNdx > idescriptor.DataGroupCnt - 1) { return 3; }
            if (IsGroupOn(GroupNdx) == 1)
            {
                if (iGroup == GroupNdx) 
                {
                    //same value
                    return 2;
                }
                iGroup = GroupNdx;
            }
            else
            {
                return 1;
            }
            BinaryWriter w = new BinaryWriter(fs);

            fs.Position = groupStartPtr;
            wdescriptor.iGroupOffsetExt[GroupNdx] = groupStartPtr;  //offset information
            iMultiple = 0;

            // The description is padded or cut to exactly 40 characters, so the fields after it
            // land where the readers expect them.
            string description = Group[GroupNdx].Header.DataDescription.PadRight(iHDescriptionLength).Substring(0, iHDescriptionLength);
            w.Write(description.ToCharArray());
            w.Write(Group[GroupNdx].Header.DataCHCnt);
            w.Write(Group[GroupNdx].Header.DataType);
            w.Write(Group[GroupNdx].Header.DataLength);
            // Readers take the value at this position as DataBlockCnt. It is written as 0 here,
            // and WriteDataToFile patches it with the number of blocks written.
            iCurrentMultipleP = fs.Position;    //current position for pointer
            w.Write(iMultiple);
            w.Write(Group[GroupNdx].Header.DataCHMap);
            w.Write(Group[GroupNdx].Header.YDomain);
            w.Write(Group[GroupNdx].Header.YType);
            w.Write(Group[GroupNdx].Header.XDomain);
            w.Write(Group[GroupNdx].Header.XType);
            w.Write(Group[GroupNdx].Header.XSpacingLogLin);
            w.Write((float)Group[GroupNdx].Header.XSpacing);
            w.Write((long)0);
            w.Write((double)Group[GroupNdx].Header.Xref);
            w.Write(Group[GroupNdx].Header.X1SpacingLogLin);
            w.Write((float)Group[GroupNdx].Header.X1Spacing);
            w.Write((double)Group[GroupNdx].Header.X1ref);
            w.Write(Group[GroupNdx].Header.reserved0);
            w.Write(Group[GroupNdx].Header.reserved1);
            // The header length follows the two reserved values and precedes iMaxCh. Readers of
            // version 3 and later take it from here to find where the data begins.
            Group[GroupNdx].Header.iheadLength = groupHeaderLength(Group[GroupNdx].Header);
            w.Write(Group[GroupNdx].Header.iheadLength);
            w.Write(Group[GroupNdx].Header.iMaxCh);
            // With more than 32 channels, one byte per channel goes from offset 256 of the header,
            // inside the extra space that groupHeaderLength added.
            if (Group[GroupNdx].Header.iMaxCh > iGroupChCount)
            {
                fs.Position = groupStartPtr + iHLength;
                for (int i = 0; i < Group[GroupNdx].Header.iMaxCh; i++)
                {
                    w.Write(Group[GroupNdx].Header.iDataChMapExt[i]);
                }
            }


            // Data starts after the whole header, and the next header will also go here if no data
            // is written for this group.
            dataStartPtr = groupStartPtr + Group[GroupNdx].Header.iheadLength;
            // The header takes its full length even when no data follows it.
            if (fs.Length < dataStartPtr) { fs.SetLength(dataStartPtr); }
            groupStartPtr = dataStartPtr;
            wdescriptor.iGroupMapExt[GroupNdx] = 1;

            // With extension tables, the group's offset and on byte also go into those tables at
            // the positions the DataGroupCnt setter computed.
            if (idescriptor.DataGroupCnt > iDescriptorGroupCount)
            {
                fs.Position = idescriptor.iGroupOffsetPtr + GroupNdx * 8;
                w.Write(wdescriptor.iGroupOffsetExt[GroupNdx]);
                fs.Position = idescriptor.iGroupMapPtr + GroupNdx;
                w.Write(wdescriptor.iGroupMapExt[GroupNdx]);
            }
            // The first 64 groups also appear in the fixed tables. The whole map accumulated in
            // wdescriptor is rewritten at 12 each time.
            if (GroupNdx < iDescriptorGroupCount)
            {
                fs.Position = iGroupOffsetP + GroupNdx * 8;
                w.Write(wdescriptor.iGroupOffsetExt[GroupNdx]);
                fs.Position = iGroupMapP;
                wdescriptor.GroupMap = iSetBitOn(wdescriptor.GroupMap, GroupNdx);
                w.Write(wdescriptor.GroupMap);
            }
            return 0;
        } // WriteHeaderToFile
        /// <summary>
        /// Writes the samples of a built group after its header, calling WriteHeaderToFile first.
        /// Single-block groups must have arrays exactly DataLength long, otherwise it returns 2.
        /// Multi-block groups write every block for a negative blockOffset, or just that one block,
        /// and repeated calls append further blocks. Returns 3 for a bad index, 4 for a group that
        /// is not built, and 0 on success.
        /// </summary>
        public long WriteDataToFile(Stream fs, int groupIndex, int blockOffset)
        {
            object arr;
            int k, i, j;
            int k0, k1;
            int repeated;

            int GroupNdx = groupIndex;
            int block = blockOffset;

            if (GroupNdx < 0 || GroupNdx > idescriptor.DataGroupCnt - 1) { return 3; }
            if (IsGroupOn(GroupNdx) != 1) { return 4; }
            // A header is written only when this group differs from the last one written, so
            // repeated calls for one group keep appending under one header.
            WriteHeaderToFile(fs, GroupNdx);
            if (Group[GroupNdx].MultiBlockOperation == false)
            {
                // Length checks apply only to single-block groups, and a mismatch returns 2 before
                // any data is written.
                if (iGroup == GroupNdx)
                {
                    for (k = 0; k < Group[GroupNdx].Header.DataCHCnt; k++)
                    {
                        if (IsChOn(GroupNdx, k) == 1)
                        {
                            if (Group[GroupNdx].Header.DataType == (int)DataType.XYXY || Group[GroupNdx].Header.DataType == (int)DataType.XXXYYYALLBLOCK)
                            {
                                if (Group[GroupNdx].CH[k].X.Length != Group[GroupNdx].Header.DataLength) { return 2; }
                            }
                            if (Group[GroupNdx].Header.DataType == (int)DataType.XYYY || Group[GroupNdx].Header.DataType == (int)DataType.XYYYALLBLOCK)
                            {
                                if (Group[GroupNdx].X.Length != Group[GroupNdx].Header.DataLength) { return 2; }
                            }
                            if (Group[GroupNdx].CH[k].Y.Length != Group[GroupNdx].Header.DataLength) { return 2; }
                        }
                    }
                }
            }
            repeated = 0;
            BinaryWriter w = new BinaryWriter(fs);

            fs.Position = dataStartPtr;
            // All-block X arrays go before any block, and only on the first write for the group,
            // while iMultiple is still 0. XXXYYYALLBLOCK writes one X per on channel here.
            if (Group[GroupNdx].Header.DataType == (int)DataType.XXXYYYALLBLOCK && iMultiple == 0)
            {
                for (k = 0; k < Group[GroupNdx].Header.DataCHCnt; k++)
                {
                    if (IsChOn(GroupNdx, k) == 1)
                    {
                        for (i = 0; i < Group[GroupNdx].Header.DataLength; i++)
                        {
                            arr = Group[GroupNdx].CH[k].X.GetValue(i);
                            ValWriteTo(w, arr, Group[GroupNdx].Header.XType);
                        }// for i
                    }// if
                }// for k
            } //if
            if (Group[GroupNdx].Header.DataType == (int)DataType.XYYYALLBLOCK && iMultiple == 0)
            {
                for (i = 0; i < Group[GroupNdx].Header.DataLength; i++)
                {
                    arr = Group[GroupNdx].X.GetValue(i);
                    ValWriteTo(w, arr, Group[GroupNdx].Header.XType);
                }// for i
            } //if

            // Block record order, for each on channel: its own X for XYXY, the shared X once
            // before the first on channel for XYYY, then its Y. The readers compute block offsets
            // from this order.
            if (Group[GroupNdx].MultiBlockOperation)
            {
                if (block < 0)
                {
                    k0 = 0;
                    k1 = Group[GroupNdx].Header.DataBlockCnt - 1;
                }
                else
                {
                    k0 = block;
                    k1 = block;
                }
                for (k = k0; k <= k1; k++)
                {
                    repeated = 0;
                    for (j = 0; j < Group[GroupNdx].Header.DataCHCnt; j++)
                    {
                        if (IsChOn(GroupNdx, j) == 1)
                        {
                            if (Group[GroupNdx].Header.DataType == (int)DataType.XYXY)
                            {
                                for (i = 0; i < Group[GroupNdx].Header.DataLength; i++)
                                {
                                    arr = Group[GroupNdx].CH[j].X.GetValue(i, k);
                                    ValWriteTo(w, arr, Group[GroupNdx].Header.XType);
                                }// for i
                            } //if
                            if (Group[GroupNdx].Header.DataType == (int)DataType.XYYY && (repeated == 0))
                            {
                                for (i = 0; i < Group[GroupNdx].Header.DataLength; i++)
                                {
                                    arr = Group[GroupNdx].X.GetValue(i, k);
                                    ValWriteTo(w, arr, Group[GroupNdx].Header.XType);
                                }// for i
                                repeated = 1;
                            }
                            for (i = 0; i < Group[GroupNdx].Header.DataLength; i++)
                            {
                                arr = Group[GroupNdx].CH[j].Y.GetValue(i, k);
                                ValWriteTo(w, arr, Group[GroupNdx].Header.YType);
                            }// for i
                        } //if
                    } // for j
                    // Counts blocks so that the header's block count matches what has been
                    // appended.
                    iMultiple++;
                } // for k
                // Both pointers move to the end, so a later call for this group appends the next
                // block and a new header goes after the data. The block count is then patched into
                // the header.
                groupStartPtr = fs.Position;
                dataStartPtr = fs.Position;
                fs.Position = iCurrentMultipleP;
                w.Write(iMultiple);
            } // if (Group[GroupNdx].MultiBlockOperation)
            else
            {
                // A single-block group counts as one more block on every call, so repeated calls
                // append further copies and raise the stored block count.
                if (iGroup == GroupNdx)
                {
                    for (j = 0; j < Group[GroupNdx].Header.DataCHCnt; j++)
                    {
                        if (IsChOn(GroupNdx, j) == 1)
                        {
                            if (Group[GroupNdx].Header.DataType == (int)DataType.XYXY)
                            {
                                for (i = 0; i < Group[GroupNdx].Header.DataLength; i++)
                                {
                                    arr = Group[GroupNdx].CH[j].X.GetValue(i);
                                    ValWriteTo(w, arr, Group[GroupNdx].Header.XType);
                                }// for i
                            }// if
                            if (Group[GroupNdx].Header.DataType == (int)DataType.XYYY && (repeated == 0))
                            {
                                for (i = 0; i < Group[GroupNdx].Header.DataLength; i++)
                                {
                                    arr = Group[GroupNdx].X.GetValue(i);
                                    ValWriteTo(w, arr, Group[GroupNdx].Header.XType);
                                }// for i
                                repeated = 1;
                            } // if
                            for (i = 0; i < Group[GroupNdx].Header.DataLength; i++)
                            {
                                arr = Group[GroupNdx].CH[j].Y.GetValue(i);
                                ValWriteTo(w, arr, Group[GroupNdx].Header.YType);
                            }// for i
                        } //if
                    } // for j
                    iMultiple++;
                    groupStartPtr = fs.Position;
                    dataStartPtr = fs.Position;
                    fs.Position = iCurrentMultipleP;
                    w.Write(iMultiple);
                } // if (iGroup == groupIndex)
                else { return 1; }
            } // if not Group[GroupNdx].MultiBlockOperation
            return 0;
        } // WriteDataToFile
        /// <summary>
        /// Reads the file's descriptor into rdescriptor and rver without changing the in-memory
        /// group count or any built data.
        /// </summary>
        public void getDescriptorfromFile(Stream fs)
        {
            iReadDescriptorfromFile(fs, 0, isReset: false);
        } // getDescriptorfromFile
        /// <summary>
        /// Same read, and also hands back a copy of the file's group byte map.
        /// </summary>
        public void getDescriptorfromFile(Stream fs, out byte[] mapExt)
        {
            iReadDescriptorfromFile(fs, 0, isReset: false);
            mapExt = (byte[])rdescriptor.iGroupMapExt.Clone();
        } // getDescriptorfromFile (overloaded)
        /// <summary>
        /// Reads the descriptor and resizes the in-memory group count to the file's count, which
        /// drops all built groups through the DataGroupCnt setter.
        /// </summary>
        public void ReadDescriptorfromFile(Stream fs)
        {
            int newGroupCnt = 0;
            iReadDescriptorfromFile(fs, newGroupCnt, isReset: true);
        } // ReadDescriptorfromFile
        /// <summary>
        /// Uses newGroupCnt when it is larger than the file's count, which leaves room for extra
        /// in-memory groups.
        /// </summary>
        public void ReadDescriptorfromFile(Stream fs, int newGroupCnt)
        {
            iReadDescriptorfromFile(fs, newGroupCnt, isReset: true);
        } // ReadDescriptorfromFile (overloaded)
        /// <summary>
        /// Reads a group header into the template header, so the next dimData builds groups shaped
        /// like the file's. Needs a descriptor read first; returns 3 for a bad index and 1 for a
        /// group that was never written.
        /// </summary>
        public long ReadHeaderfromFile(Stream fs, int groupIndex)
        {
            long returnVal;
            returnVal = iReadHeaderfromFile(fs, groupIndex, ref this.header);
            return returnVal;
        } // ReadHeaderfromFile
        /// <summary>
        /// Also copies the header's channel byte map out, but only when the read succeeded.
        /// </summary>
        public long ReadHeaderfromFile(Stream fs, int groupIndex, ref byte[] mapExt)
        {
            long returnVal;
            returnVal = iReadHeaderfromFile(fs, groupIndex, ref this.header);
            if (returnVal == 0)
            {
                mapExt = (byte[])this.header.iDataChMapExt.Clone();
            }
            return returnVal;
        } // ReadHeaderfromFile (overloaded)
        /// <summary>
        /// Reads into a caller-supplied header and leaves the template header untouched.
        /// </summary>
        public long ReadHeaderfromFile(Stream fs, int groupIndex, ref DataHeader rhd)
        {
            long returnVal;
            returnVal = iReadHeaderfromFile(fs, groupIndex, ref rhd);
            return returnVal;
        } // ReadHeaderfromFile (overloaded)
        public long ReadHeaderfromFile(Stream fs, int groupIndex, ref DataHeader rhd, ref byte[] mapExt)
        {
            long returnVal;
            returnVal = iReadHeaderfromFile(fs, groupIndex, ref rhd);
            if (returnVal == 0)
            {
                mapExt = (byte[])rhd.iDataChMapExt.Clone();
            }
            return returnVal;
        } // ReadHeaderfromFile (overloafed)
        /// <summary>
        /// Reads a file group into the in-memory group with the same index.
        /// </summary>
        public long ReadDatafromFile(Stream fs, int groupIndex, int blockOffset)
        {
            int newChCnt, chShift;
            newChCnt = 0;
            chShift = 0;
            return iReadDatafromFile(fs, groupIndex, blockOffset,
                groupIndex, newChCnt, chShift);
        } // ReadDatafromFile
        /// <summary>
        /// Reads file group groupIndexFrom into in-memory group groupIndexTo, which may differ.
        /// </summary>
        public long ReadDatafromFile(Stream fs, int groupIndexFrom, int blockOffset, int groupIndexTo)
        {
            int newChCnt, chShift;
            newChCnt = 0;
            chShift = 0;
            return iReadDatafromFile(fs, groupIndexFrom, blockOffset,
                groupIndexTo, newChCnt, chShift);
        } // ReadDatafromFile (overloaded)
        /// <summary>
        /// newChCnt raises the channel count when it is larger than the file's and fits iMaxCh. A
        /// positive chShift moves the channel map up one index before the group is built.
        /// </summary>
        public long ReadDatafromFile(Stream fs, int groupIndexFrom, int blockOffset, int groupIndexTo, int newChCnt, int chShift)
        {
            return iReadDatafromFile(fs, groupIndexFrom, blockOffset,
                groupIndexTo, newChCnt, chShift);
        } // ReadDatafromFile (overloaded)

        /// <summary>
        /// Returns the file's 64-bit group map, reading the descriptor directly from the stream
        /// rather than through rdescriptor.
        /// </summary>
        public long groupMapinFile(Stream fs)
        {
            long retVal;
            byte[] mapExt = new byte[1];
            retVal = igroupMapinFile(fs, out mapExt);
            return retVal;
        } // groupMapinFile
        public long groupMapinFile(Stream fs, out byte[] mapExt)
        {
            long retVal;

            retVal = igroupMapinFile(fs, out mapExt);
            return retVal;
        } // groupMapinFile (overloaded)

        /// <summary>
        /// Reads one channel's X values for one block into arrX, reading the group header first.
        /// </summary>
        public long readChXfromFile(Stream fs, int groupIndexFrom, int chNdxFrom, int blockOffset, Array arrX)
        {
            bool isReadHeader = true;
            DataHeader rhd = new DataHeader();
            return ireadCHXfromFile(fs, groupIndexFrom, chNdxFrom, blockOffset, arrX, isReadHeader, rhd);
        } // readChXfromFile
        /// <summary>
        /// Uses a header the caller already read with ReadHeaderfromFile, which avoids reading it a
        /// second time.
        /// </summary>
        public long readChXfromFile(Stream fs, int groupIndexFrom, int chNdxFrom, int blockOffset, Array arrX, DataHeader rhd)
        {
            bool isReadHeader = false;
            return ireadCHXfromFile(fs, groupIndexFrom, chNdxFrom, blockOffset, arrX, isReadHeader, rhd);
        } // readChXfromFile (overloaded)
        /// <summary>
        /// Reads one channel's Y values for one block into arrY, reading the group header first.
        /// </summary>
        public long readChYfromFile(Stream fs, int groupIndexFrom, int chNdxFrom, int blockOffset, Array arrY)
        {
            bool isReadHeader = true;
            DataHeader rhd = new DataHeader();
            return ireadCHYfromFile(fs, groupIndexFrom, chNdxFrom, blockOffset, arrY, isReadHeader, rhd);
        } // readChYfromFile
        public long readChYfromFile(Stream fs, int groupIndexFrom, int chNdxFrom, int blockOffset, Array arrY, DataHeader rhd)
        {
            bool isReadHeader = false;
            return ireadCHYfromFile(fs, groupIndexFrom, chNdxFrom, blockOffset, arrY, isReadHeader, rhd);
        } // readChYfromFile (overloaded)

        /// <summary>
        /// Reads the descriptor into rdescriptor and sets rver. It assumes the stream is at 0 on
        /// entry, because the first fields are read without seeking. With isReset it also sets
        /// DataGroupCnt to the larger of newGroupCnt and the file's count. Any failure is rethrown
        /// to the caller.
        /// </summary>
        private void iReadDescriptorfromFile(Stream fs, int newGroupCnt, bool isReset = true)
        {
            try
            {
                int i;
                long udfFilePos;
                BinaryReader r = new BinaryReader(fs);
                rdescriptor.Version = "";
                for (i = 0; i < iversion.Length; i++)
                {
                    rdescriptor.Version = rdescriptor.Version + r.ReadChar().ToString();
                }
                rdescriptor.DataGroupCnt = r.ReadInt32();
                // For more than 64 groups the map table alone takes one byte per group, so a count
                // larger than the file length is rejected before the tables are allocated.
                if (rdescriptor.DataGroupCnt > iDescriptorGroupCount && rdescriptor.DataGroupCnt > fs.Length)
                {
                    throw new InvalidDataException("Group count exceeds file size.");
                }
                // define arrays after reading rdescriptor.DataGroupCnt
                rdescriptor.iGroupMapExt = new byte[rdescriptor.DataGroupCnt];
                rdescriptor.iGroupCodeExt = new int[rdescriptor.DataGroupCnt];
                rdescriptor.iGroupOffsetExt = new long[rdescriptor.DataGroupCnt];

                // GroupMap is always read. With more than 64 groups, however, the byte map comes
                // from the extension table instead of these bits.
                rdescriptor.GroupMap = r.ReadInt64();
                rdescriptor.units.Time = r.ReadInt32();
                rdescriptor.units.Accel = r.ReadInt32();
                rdescriptor.units.Force = r.ReadInt32();
                rdescriptor.units.Vel = r.ReadInt32();
                rdescriptor.units.Disp = r.ReadInt32();
                rdescriptor.units.Energy = r.ReadInt32();
                rdescriptor.units.Mass = r.ReadInt32();
                rdescriptor.units.Tempr = r.ReadInt32();
                rdescriptor.units.Humid = r.ReadInt32();
                if (isReset == true)
                {
                    if (newGroupCnt < rdescriptor.DataGroupCnt)
                    {
                        newGroupCnt = rdescriptor.DataGroupCnt;
                    }
                    // The DataGroupCnt setter resets Group, the maps and the write tables; this is
                    // why the reset overloads discard built groups.
                    DataGroupCnt = newGroupCnt;
                }

                string VerTemp = rdescriptor.Version;
                VerTemp = VerTemp.Replace(".", "");
                // For example, "04.00.00" becomes "040000" and parses to 40000. Convert.ToInt64
                // throws FormatException when the version is not all digits after the dots are
                // removed.
                rver = Convert.ToInt64(VerTemp);

                // Up to 64 groups the fixed tables are used: GroupMap bits give the on state,
                // codes start at 56 and offsets at 312.
                if (rdescriptor.DataGroupCnt <= iDescriptorGroupCount)
                {
                    for (i = 0; i < rdescriptor.DataGroupCnt; i++)
                    {
                        rdescriptor.iGroupMapExt[i] = (byte)((rdescriptor.GroupMap >> i) & 1);
                    }
                    udfFilePos = 56;
                    fs.Seek(udfFilePos, SeekOrigin.Begin);
                    for (i = 0; i < rdescriptor.DataGroupCnt; i++)
                    {
                        rdescriptor.iGroupCodeExt[i] = r.ReadInt32();
                    }

                    udfFilePos = 312;
                    fs.Seek(udfFilePos, SeekOrigin.Begin);
                    for (i = 0; i < rdescriptor.DataGroupCnt; i++)
                    {
                        rdescriptor.iGroupOffsetExt[i] = r.ReadInt64();
                    }
                }
                else
                {
                    // Above 64 groups, the table size and the three extension pointers at 836 lead
                    // to the code, offset and map tables.
                    udfFilePos = 836;
                    fs.Seek(udfFilePos, SeekOrigin.Begin);
                    rdescriptor.iMaxGroup = r.ReadInt32();
                    rdescriptor.iGroupMapPtr = r.ReadInt64();
                    rdescriptor.iGroupCodePtr = r.ReadInt64();
                    rdescriptor.iGroupOffsetPtr = r.ReadInt64();
                    udfFilePos = rdescriptor.iGroupCodePtr;
                    fs.Seek(udfFilePos, SeekOrigin.Begin);
                    for (i = 0; i < rdescriptor.DataGroupCnt; i++)
                    {
                        rdescriptor.iGroupCodeExt[i] = r.ReadInt32();
                    }
                    udfFilePos = rdescriptor.iGroupOffsetPtr;
                    fs.Seek(udfFilePos, SeekOrigin.Begin);
                    for (i = 0; i < rdescriptor.DataGroupCnt; i++)
                    {
                        rdescriptor.iGroupOffsetExt[i] = r.ReadInt64();
                    }
                    udfFilePos = rdescriptor.iGroupMapPtr;
                    fs.Seek(udfFilePos, SeekOrigin.Begin);
                    for (i = 0; i < rdescriptor.DataGroupCnt; i++)
                    {
                        rdescriptor.iGroupMapExt[i] = r.ReadByte();
                    }
                }
            } //try
            catch (Exception ex)
            {
                string errorMesage = ex.Message;
                // A bare throw rethrows the exception with its original stack trace.
                throw;
            }
        } // iReadDescriptorfromFile
        /// <summary>
        /// Fills rhd from the header at the group's offset in rdescriptor. Returns 3 for an index
        /// out of range, 1 when the offset is 0 (the group was never written), and 0 otherwise. The
        /// trailing layout depends on rver. Before version 3 there are no extension fields and only
        /// 32 channels. Version 3 stores extra channels as packed uint bits after iMaxCh. Version 4
        /// stores one byte per channel at header offset 256.
        /// </summary>
        private long iReadHeaderfromFile(Stream fs, int groupIndex, ref DataHeader rhd)
        {
            int i;
            int GroupNdx = groupIndex;
            if (GroupNdx < 0 || GroupNdx > rdescriptor.DataGroupCnt - 1) { return 3; }
            if (rdescriptor.iGroupOffsetExt[GroupNdx] > 0)
            {
                BinaryReader r = new BinaryReader(fs);
                fs.Position = rdescriptor.iGroupOffsetExt[GroupNdx];
                rhd.DataDescription = "";
                for (i = 0; i < iHDescriptionLength; i++)
                {
                    rhd.DataDescription = rhd.DataDescription + r.ReadChar().ToString();
                }
                // Fields are read in the order WriteHeaderToFile writes them: 32-bit ints, except
                // XSpacing and X1Spacing as floats, iDimOnOff as a long, and Xref and X1ref as
                // doubles.
                rhd.DataCHCnt = r.ReadInt32();
                rhd.DataType = r.ReadInt32();
                rhd.DataLength = r.ReadInt32();
                // The slot WriteHeaderToFile fills with its running block count becomes
                // DataBlockCnt.
                rhd.DataBlockCnt = r.ReadInt32();
                rhd.DataCHMap = r.ReadInt32();
                rhd.YDomain = r.ReadInt32();
                rhd.YType = r.ReadInt32();
                rhd.XDomain = r.ReadInt32();
                rhd.XType = r.ReadInt32();
                rhd.XSpacingLogLin = r.ReadInt32();
                rhd.XSpacing = r.ReadSingle();
                rhd.iDimOnOff = r.ReadInt64();
                rhd.Xref = r.ReadDouble();
                rhd.X1SpacingLogLin = r.ReadInt32();
                rhd.X1Spacing = r.ReadSingle();
                rhd.X1ref = r.ReadDouble();
                // When X1SpacingLogLin reads as 18504, the three X1 fields are replaced by the
                // same defaults headerInitial uses: 0, 1 and 0.0.
                if (rhd.X1SpacingLogLin == 18504)
                {
                    rhd.X1SpacingLogLin = 0;
                    rhd.X1Spacing = 1;
                    rhd.X1ref = 0.0;
                }
                if (rver < 30000)
                {
                    rhd.iMaxCh = iGroupChCount;
                    rhd.iDataChMapExt = new byte[rhd.iMaxCh];
                    rhd.iheadLength = iHLength;
                    // Clamped into 0..iMaxCh so that loops over DataCHCnt stay inside the byte
                    // map.
                    rhd.DataCHCnt = Math.Min(Math.Max(rhd.DataCHCnt, 0), rhd.iMaxCh);
                }
                if (rver >= 30000 & rver < 40000)
                {
                    int cnt;
                    uint[] l;
                    int Cidx;
                    // Two reserved ints are skipped to reach the header length and the channel
                    // capacity.
                    int r1Temp = r.ReadInt32();
                    int r2Temp = r.ReadInt32();
                    rhd.iheadLength = r.ReadInt32();
                    if (rhd.iheadLength < iHLength)
                    {
                        rhd.iheadLength = iHLength;
                    }
                    rhd.iMaxCh = r.ReadInt32();
                    if (rhd.iMaxCh < iGroupChCount)
                    {
                        rhd.iMaxCh = iGroupChCount;
                    }
                    // A channel count larger than the file's byte length is rejected before the
                    // map is allocated.
                    if (rhd.iMaxCh > fs.Length)
                    {
                        throw new InvalidDataException("Channel count exceeds file size.");
                    }

                    rhd.iDataChMapExt = new byte[rhd.iMaxCh];
                    rhd.DataCHCnt = Math.Min(Math.Max(rhd.DataCHCnt, 0), rhd.iMaxCh);
                    if (rhd.iMaxCh > iGroupChCount)
                    {
                        // Version 3 stores the extended map as packed words directly after iMaxCh.
                        // Only the first DataCHCnt channels are taken from them; the rest stay
                        // off.
                        cnt = ChMapCnt(rhd.iMaxCh);
                        l = new uint[rhd.iMaxCh];
                        for (i = 0; i < cnt; i++)
                        {
                            l[i] = r.ReadUInt32();
                        }
                        for (Cidx = 0; Cidx < rhd.DataCHCnt; Cidx++)
                        {
                            rhd.iDataChMapExt[Cidx] = (byte)IsNdxOn(Cidx, l);
                        }
                    }// if
                }//if
                if (rver >= 40000)
                {
                    int Cidx;
                    
                    int r1Temp = r.ReadInt32();
                    int r2Temp = r.ReadInt32();
                    rhd.iheadLength = r.ReadInt32();
                    if (rhd.iheadLength < iHLength)
                    {
                        rhd.iheadLength = iHLength;
                    }
                    rhd.iMaxCh = r.ReadInt32();
                    if (rhd.iMaxCh < iGroupChCount)
                    {
                        rhd.iMaxCh = iGroupChCount;
                    }
                    if (rhd.iMaxCh > fs.Length)
                    {
                        throw new InvalidDataException("Channel count exceeds file size.");
                    }
                    rhd.iDataChMapExt = new byte[rhd.iMaxCh];
                    rhd.DataCHCnt = Math.Min(Math.Max(rhd.DataCHCnt, 0), rhd.iMaxCh);
                    if (rhd.iMaxCh > iGroupChCount)
                    {
                        // Version 4 channel bytes start at offset 256 of the header, which is
                        // where WriteHeaderToFile puts them.
                        fs.Position = rdescriptor.iGroupOffsetExt[GroupNdx] + iHLength;
                        for (Cidx = 0; Cidx < rhd.DataCHCnt; Cidx++)
                        {
                            rhd.iDataChMapExt[Cidx] = r.ReadByte();
                        }
                    }// if
                }//if
                //channels 0-31 are determined by DataCHMap
                for (i = 0; i < iGroupChCount; i++)
                {
                    rhd.iDataChMapExt[i] = (byte)((rhd.DataCHMap >> i) & 1);
                }
                
                return 0;
            }
            else
            {
                return 1;//group is not on
            }
        } // iReadHeaderfromFile
        /// <summary>
        /// Reads a file group into an in-memory group. It parses the header into the template
        /// header, applies newChCnt and chShift, checks that the file is long enough, then builds
        /// the target with dimData and fills it in file order. A negative blockOffset builds a
        /// multi-block group holding every block; otherwise a single-block group gets just that
        /// block. Returns 3 for bad indexes, 4 for an unwritten group, 5 for no blocks, a negative
        /// length or a short file, and 2 for a block past the count.
        /// </summary>
        private long iReadDatafromFile(Stream fs, int groupIndexFrom, int blockOffset, int groupIndexTo,
            int newChCnt, int chShift)
        {
            object arr;
            int k, i, j;
            long type;
            long pointer;
            int GroupNdxFrom = groupIndexFrom;
            int GroupNdxTo = groupIndexTo;
            int block = blockOffset;

            // The target index is checked against the in-memory group count, and the source index
            // against the file's group count.
            if (GroupNdxTo < 0 || GroupNdxTo > idescriptor.DataGroupCnt - 1) { return 3; }
            if (GroupNdxFrom < 0 || GroupNdxFrom > rdescriptor.DataGroupCnt - 1) { return 3; }
            // An offset of 0 means the group was never written to the file.
            if (rdescriptor.iGroupOffsetExt[GroupNdxFrom] == 0) { return 4; }

            BinaryReader r = new BinaryReader(fs);

            fs.Position = rdescriptor.iGroupOffsetExt[GroupNdxFrom];
            // The template header is overwritten here, so any settings it held before the call are
            // lost.
            header.DataDescription = "";

            for (i = 0; i < iHDescriptionLength; i++)
            {
                header.DataDescription = header.DataDescription + r.ReadChar().ToString();
            }
            header.DataCHCnt = r.ReadInt32();
            header.DataType = r.ReadInt32();
            header.DataLength = r.ReadInt32();
            header.DataBlockCnt = r.ReadInt32();
            header.DataCHMap = r.ReadInt32();
            header.YDomain = r.ReadInt32();
            header.YType = r.ReadInt32();
            header.XDomain = r.ReadInt32();
            header.XType = r.ReadInt32();
            header.XSpacingLogLin = r.ReadInt32();
            header.XSpacing = r.ReadSingle();
            header.iDimOnOff = r.ReadInt64();
            header.Xref = r.ReadDouble();
            header.X1SpacingLogLin = r.ReadInt32();
            header.X1Spacing = r.ReadSingle();
            header.X1ref = r.ReadDouble();
            if (header.X1SpacingLogLin == 18504)
            {
                header.X1SpacingLogLin = 0;
                header.X1Spacing = 1;
                header.X1ref = 0.0;
            }

            if (rver < 30000)
            {
                header.iMaxCh = iGroupChCount;
                header.iDataChMapExt = new byte[header.iMaxCh];
                header.iheadLength = iHLength;
                header.DataCHCnt = Math.Min(Math.Max(header.DataCHCnt, 0), header.iMaxCh);
            }
            if (rver >= 30000 & rver < 40000)
            {
                int cnt;
                uint[] l;
                int Cidx;
                int r1Temp = r.ReadInt32();
                int r2Temp = r.ReadInt32();
                header.iheadLength = r.ReadInt32();
                if (header.iheadLength < iHLength)
                {
                    header.iheadLength = iHLength;
                }
                int maxCh = r.ReadInt32();
                if (maxCh > fs.Length)
                {
                    throw new InvalidDataException("Channel count exceeds file size.");
                }
                // MaxCH clamps to at least 32 and reallocates the byte map, filling its first 32
                // entries from the DataCHMap just read.
                MaxCH = maxCh;
                header.DataCHCnt = Math.Min(Math.Max(header.DataCHCnt, 0), header.iMaxCh);
                if (header.iMaxCh > iGroupChCount)
                {
                    cnt = ChMapCnt(header.iMaxCh);
                    l = new uint[header.iMaxCh];
                    for (i = 0; i < cnt; i++)
                    {
                        l[i] = r.ReadUInt32();
                    }
                    for (Cidx = 0; Cidx < header.DataCHCnt; Cidx++)
                    {
                        header.iDataChMapExt[Cidx] = (byte)IsNdxOn(Cidx, l);
                    }
                }// if
            }//if
            if (rver >= 40000)
            {
                int Cidx;
                int r1Temp = r.ReadInt32();
                int r2Temp = r.ReadInt32();
                header.iheadLength = r.ReadInt32();
                if (header.iheadLength < iHLength)
                {
                    header.iheadLength = iHLength;
                }
                int maxCh = r.ReadInt32();
                if (maxCh > fs.Length)
                {
                    throw new InvalidDataException("Channel count exceeds file size.");
                }
                MaxCH = maxCh;
                header.DataCHCnt = Math.Min(Math.Max(header.DataCHCnt, 0), header.iMaxCh);
                if (header.iMaxCh > iGroupChCount)
                {
                    fs.Position = rdescriptor.iGroupOffsetExt[GroupNdxFrom] + iHLength;
                    for (Cidx = 0; Cidx < header.DataCHCnt; Cidx++)
                    {
                        header.iDataChMapExt[Cidx] = r.ReadByte();
                    }
                }// if
            }
            //channels 0-31 are determined by DataCHMap
            syncChMap(0);

            // A group written with a header but no data has a block count of 0, and it is rejected
            // here.
            if (header.DataBlockCnt < 1) { return 5; }
            // Data begins iheadLength bytes after the start of the header.
            pointer = rdescriptor.iGroupOffsetExt[GroupNdxFrom] + header.iheadLength;
            fs.Seek(pointer, SeekOrigin.Begin);
            // newChCnt can only grow the count, and only up to iMaxCh.
            if ((newChCnt > header.DataCHCnt) & ((newChCnt <= header.iMaxCh)))
            {
                header.DataCHCnt = newChCnt;
            }
            // The shift runs before dimData, so the built group and the data loop both use the
            // shifted map. Unless the top channel drops out, file channel 0's data lands in
            // channel 1.
            if (chShift > 0) { shiftChL(); }
            if (header.DataLength < 0) { return 5; }
            // Estimated bytes needed: on channels × DataLength × Y size, times the block count
            // when all blocks are read, plus one X array for XYYYALLBLOCK. For example, 3 channels
            // of 1000 doubles over 4 blocks need 96000 bytes. If fewer remain after the data
            // start, it returns 5 before allocating anything.
            double dataBytes = (double)chOnCnt(header) * header.DataLength * igetByte(header.YType);
            if (block < 0) { dataBytes *= header.DataBlockCnt; }
            if (header.DataType == (int)DataType.XYYYALLBLOCK)
            {
                dataBytes += (double)header.DataLength * igetByte(header.XType);
            }
            if (dataBytes > fs.Length - pointer) { return 5; }
            // Cleared before dimData copies the header, so built groups get 0 rather than the
            // file's value.
            header.iDimOnOff = 0;
            if (block < 0)
            {
                dimData(GroupNdxTo, GroupNdxTo, true);
            }
            else 
            {
                // The requested block must exist in the file.
                if (block >= header.DataBlockCnt) { return 2; }
                dimData(GroupNdxTo, GroupNdxTo, false);
            }
            // All-block X arrays come first in the file, in the order WriteDataToFile wrote them.
            if (Group[GroupNdxTo].Header.DataType == (int)DataType.XXXYYYALLBLOCK)
            {
                for (i = 0; i < Group[GroupNdxTo].Header.DataCHCnt; i++)
                {
                    if (IsChOn(GroupNdxTo, i) == 1)
                    {
                        for (j = 0; j < Group[GroupNdxTo].Header.DataLength; j++)
                        {
                            arr = ReadBack(r, Group[GroupNdxTo].Header.XType);
                            Group[GroupNdxTo].CH[i].X.SetValue(arr, j);
                        }//for j
                    }//if
                }//for i
            }//if
            if (Group[GroupNdxTo].Header.DataType == (int)DataType.XYYYALLBLOCK)
            {
                for (j = 0; j < Group[GroupNdxTo].Header.DataLength; j++)
                {
                    arr = ReadBack(r, Group[GroupNdxTo].Header.XType);
                    Group[GroupNdxTo].X.SetValue(arr, j);
                }//for j
            }//if
            int repeated;
            if (block < 0)
            {
                // type marks that the shared XYYY X of the current block has been read. It is
                // reset for each block because every block carries its own copy.
                type = 0;
                iMultiple = 0;
                for (k = 0; k < Group[GroupNdxTo].Header.DataBlockCnt; k++)
                {
                    type = 0;
                    for (i = 0; i < Group[GroupNdxTo].Header.DataCHCnt; i++)
                    {
                        if (IsChOn(GroupNdxTo, i) == 1)
                        {
                            if (Group[GroupNdxTo].Header.DataType == (int)DataType.XYXY)
                            {
                                for (j = 0; j < Group[GroupNdxTo].Header.DataLength; j++)
                                {
                                    arr = ReadBack(r, Group[GroupNdxTo].Header.XType);
                                    Group[GroupNdxTo].CH[i].X.SetValue(arr, j, k);
                                }//for j
                            }//if
                            if ((Group[GroupNdxTo].Header.DataType == (int)DataType.XYYY) && (type == 0))
                            {
                                type = 1;
                                for (j = 0; j < Group[GroupNdxTo].Header.DataLength; j++)
                                {
                                    arr = ReadBack(r, Group[GroupNdxTo].Header.XType);
                                    Group[GroupNdxTo].X.SetValue(arr, j, k);
                                }//for j
                            }//if
                            for (j = 0; j < Group[GroupNdxTo].Header.DataLength; j++)
                            {
                                arr = ReadBack(r, Group[GroupNdxTo].Header.YType);
                                Group[GroupNdxTo].CH[i].Y.SetValue(arr, j, k);
                            }//for j
                        } // if
                    } // for i
                } // for k
            } 
            else
            {
                int tempXByte;
                int tempYByte;
                long blockOffsetPos;

                tempXByte = igetByte(Group[GroupNdxTo].Header.XType);
                tempYByte = igetByte(Group[GroupNdxTo].Header.YType);
                // Skips the earlier blocks. Each block holds on channels × DataLength values of Y,
                // plus an X per channel for XYXY or one shared X for XYYY. For example, XYYY with
                // 3 channels on, 100 samples and float X and Y takes 100 × (4 + 3 × 4) = 1600
                // bytes per block, so block 2 starts 3200 bytes in.
                blockOffsetPos = Group[GroupNdxTo].ChOnCount * Group[GroupNdxTo].Header.DataLength * tempYByte * block;
                if (Group[GroupNdxTo].Header.DataType == (int)DataType.XYXY)
                {
                    blockOffsetPos = Group[GroupNdxTo].ChOnCount * Group[GroupNdxTo].Header.DataLength * (tempXByte + tempYByte) * block;
                }
                if (Group[GroupNdxTo].Header.DataType == (int)DataType.XYYY)
                {
                    blockOffsetPos = Group[GroupNdxTo].Header.DataLength * (tempXByte + Group[GroupNdxTo].ChOnCount * tempYByte) * block;
                }
                fs.Seek(blockOffsetPos, SeekOrigin.Current);
                repeated = 0;
                for (i = 0; i < Group[GroupNdxTo].Header.DataCHCnt; i++)
                {
                    if (IsChOn(GroupNdxTo, i) == 1)
                    {
                        if (Group[GroupNdxTo].Header.DataType == (int)DataType.XYXY)
                        {
                            for (j = 0; j < Group[GroupNdxTo].Header.DataLength; j++)
                            {
                                arr = ReadBack(r, Group[GroupNdxTo].Header.XType);
                                Group[GroupNdxTo].CH[i].X.SetValue(arr, j);
                            }//for j
                        }//if
                        if ((Group[GroupNdxTo].Header.DataType == (int)DataType.XYYY) && (repeated == 0))
                        {
                            for (j = 0; j < Group[GroupNdxTo].Header.DataLength; j++)
                            {
                                arr = ReadBack(r, Group[GroupNdxTo].Header.XType);
                                Group[GroupNdxTo].X.SetValue(arr, j);
                            }//for j
                            repeated = 1;
                        }//if
                        for (j = 0; j < Group[GroupNdxTo].Header.DataLength; j++)
                        {
                            arr = ReadBack(r, Group[GroupNdxTo].Header.YType);
                            Group[GroupNdxTo].CH[i].Y.SetValue(arr, j);
                        }//for j
                    }//if
                }//for i
            }//if
            return 0;
        }//iReadDatafromFile
        /// <summary>
        /// Reads group on state straight from the descriptor, independently of rdescriptor. For up
        /// to 64 groups, mapExt has 64 entries taken from the GroupMap bits. Above 64 groups, it
        /// has at least the group count entries, read from the extension map through the pointer at
        /// 840. Both cases return the 64-bit GroupMap.
        /// </summary>
        private long igroupMapinFile(Stream fs, out byte[] mapExt)
        {
            BinaryReader r = new BinaryReader(fs);
            int i;
            string Ver = "";
            int groupCnt = 0;
            int defaultExtCnt = iDescriptorGroupCount;
            long groupMap = 0;
            long groupMapExtPtr = 0;

            for (i = 0; i < iversion.Length; i++)
            {
                Ver = Ver + r.ReadChar().ToString();
            }
            fs.Position = 8;
            groupCnt = r.ReadInt32();
            // Large group counts are checked against the file length. A stored table size that is
            // too small or too large is replaced by the group count before mapExt is allocated.
            if (groupCnt > iDescriptorGroupCount)
            {
                if (groupCnt > fs.Length)
                {
                    throw new InvalidDataException("Group count exceeds file size.");
                }
                fs.Position = 836;
                defaultExtCnt = r.ReadInt32();
                if (defaultExtCnt < groupCnt || defaultExtCnt > fs.Length)
                {
                    defaultExtCnt = groupCnt;
                }
                mapExt = new byte[defaultExtCnt];
                fs.Position = 12;
                groupMap = r.ReadInt64();
                fs.Position = 840;
                groupMapExtPtr = r.ReadInt64();
                fs.Position = groupMapExtPtr;
                for (i = 0; i < groupCnt; i++)
                {
                    mapExt[i] = r.ReadByte();
                }
            }// if
            else
            {
                mapExt = new byte[defaultExtCnt];
                fs.Position = 12;
                groupMap = r.ReadInt64();
                for (i = 0; i < groupCnt; i++)
                {
                    mapExt[i] = (byte)(((groupMap >> i) & 1));
                }
            } // if else

            return groupMap;
        } // igroupMapinFile
        /// <summary>
        /// Reads channel chNdxFrom's X values into arrX, which must be one-dimensional and at least
        /// DataLength long; other channels' records are skipped with relative seeks. All-block X
        /// arrays are read before any block, and for block-wise X, blockOffset selects the block; a
        /// negative value reads no block. YONLY groups have no X, so arrX is not filled. Returns 3,
        /// 4 or 5 as iReadDatafromFile does.
        /// </summary>
        private long ireadCHXfromFile(Stream fs, int groupIndexFrom, int chNdxFrom, int blockOffset,
            Array arrX, bool isReadHeader, DataHeader rhd)
        {
            object arr;
            int i, j;
            long type;
            long pointer;

            int GroupNdxFrom = groupIndexFrom;
            int block = blockOffset;

            if (GroupNdxFrom < 0 || GroupNdxFrom > rdescriptor.DataGroupCnt - 1) { return 3; }
            if (rdescriptor.iGroupOffsetExt[GroupNdxFrom] == 0) { return 4; }

            BinaryReader r = new BinaryReader(fs);
            if (isReadHeader)
            {
                iReadHeaderfromFile(fs, GroupNdxFrom, ref rhd);
            }
            if (rhd.DataBlockCnt < 1) { return 5; }

            long bX = igetByte(rhd.XType);
            long bY = igetByte(rhd.YType);
            // The count of on channels fixes the size of each block for the block offset computed
            // below.
            long chcnt = chOnCnt(rhd);

            pointer = rdescriptor.iGroupOffsetExt[GroupNdxFrom] + rhd.iheadLength;
            fs.Seek(pointer, SeekOrigin.Begin);

            if (rhd.DataType == (int)DataType.XXXYYYALLBLOCK)
            {
                for (i = 0; i < rhd.DataCHCnt; i++)
                {
                    if (rhd.iDataChMapExt[i] == 1)
                    {
                        if (i == chNdxFrom)
                        {
                            for (j = 0; j < rhd.DataLength; j++)
                            {
                                arr = ReadBack(r, rhd.XType);
                                arrX.SetValue(arr, j);
                            }//for j
                        }
                        else
                        {
                            pointer = bX * rhd.DataLength;
                            fs.Seek(pointer, SeekOrigin.Current);
                        }
                    }//if
                }//for i
            }//if
            if (rhd.DataType == (int)DataType.XYYYALLBLOCK)
            {
                for (j = 0; j < rhd.DataLength; j++)
                {
                    arr = ReadBack(r, rhd.XType);
                    arrX.SetValue(arr, j);
                }//for j
            }//if
            if (block >= 0)
            {
                type = 0;
                // Block sizes are the same as in iReadDatafromFile: for XYXY each on channel has
                // an X and a Y, and for XYYY there is one shared X plus each Y.
                pointer = bY * chcnt * rhd.DataLength * block;
                if (rhd.DataType == (int)DataType.XYXY)
                {
                    pointer = chcnt * (rhd.DataLength * (bX + bY) * block);
                }
                if (rhd.DataType == (int)DataType.XYYY)
                {
                    pointer = rhd.DataLength * (bX + chcnt * bY) * block;
                }
                fs.Seek(pointer, SeekOrigin.Current);
                for (i = 0; i < rhd.DataCHCnt; i++)
                {
                    if (rhd.iDataChMapExt[i] == 1)
                    {
                        if (rhd.DataType == (int)DataType.XYXY)
                        {
                            if (i == chNdxFrom)
                            {
                                for (j = 0; j < rhd.DataLength; j++)
                                {
                                    arr = ReadBack(r, rhd.XType);
                                    arrX.SetValue(arr, j);
                                }//for j
                            }
                            else
                            {
                                pointer = bX * rhd.DataLength;
                                fs.Seek(pointer, SeekOrigin.Current);
                            }
                        }//if
                        // XYYY has one X per block, so the requested channel gets it no matter
                        // which on channel comes first.
                        if ((rhd.DataType == (int)DataType.XYYY) && (type == 0))
                        {
                            for (j = 0; j < rhd.DataLength; j++)
                            {
                                arr = ReadBack(r, rhd.XType);
                                arrX.SetValue(arr, j);
                            }//for j
                            type = 1;
                        }//if
                        // Every on channel's Y is skipped, because only X is wanted here.
                        pointer = bY * rhd.DataLength;
                        fs.Seek(pointer, SeekOrigin.Current);
                    }//if
                }//for i
            }//if
            return 0;
        }//ireadCHXfromFile
        /// <summary>
        /// Reads channel chNdxFrom's Y values for one block into arrY, seeking past the all-block X
        /// arrays, the earlier blocks, and the X and Y records of other channels. A negative
        /// blockOffset reads nothing. Returns 3, 4 or 5 like the X reader; a channel that is off is
        /// never matched, so arrY keeps its contents.
        /// </summary>
        private long ireadCHYfromFile(Stream fs, int groupIndexFrom, int chNdxFrom, int blockOffset,
            Array arrY, bool isReadHeader, DataHeader rhd)
        {
            object arr;
            int i, j;
            long type;
            long pointer;

            int GroupNdxFrom = groupIndexFrom;
            int block = blockOffset;

            if (GroupNdxFrom < 0 || GroupNdxFrom > rdescriptor.DataGroupCnt - 1) { return 3; }
            if (rdescriptor.iGroupOffsetExt[GroupNdxFrom] == 0) { return 4; }

            BinaryReader r = new BinaryReader(fs);
            if (isReadHeader)
            {
                iReadHeaderfromFile(fs, GroupNdxFrom, ref rhd);
            }
            if (rhd.DataBlockCnt < 1) { return 5; }

            long bX = igetByte(rhd.XType);
            long bY = igetByte(rhd.YType);
            long chcnt = chOnCnt(rhd);

            pointer = rdescriptor.iGroupOffsetExt[GroupNdxFrom] + rhd.iheadLength;
            fs.Seek(pointer, SeekOrigin.Begin);
            if (rhd.DataType == (int)DataType.XXXYYYALLBLOCK)
            {
                // All-block X arrays come first: one per on channel for XXXYYYALLBLOCK, or one
                // shared array for XYYYALLBLOCK.
                pointer = bX * chcnt * rhd.DataLength;
                fs.Seek(pointer, SeekOrigin.Current);
            }//if
            if (rhd.DataType == (int)DataType.XYYYALLBLOCK)
            {
                pointer = bX * rhd.DataLength;
                fs.Seek(pointer, SeekOrigin.Current);
            }//if
            if (block >= 0)
            {
                type = 0;
                pointer = bY * chcnt * rhd.DataLength * block;
                if (rhd.DataType == (int)DataType.XYXY)
                {
                    pointer = chcnt * rhd.DataLength * (bX + bY) * block;
                }
                if (rhd.DataType == (int)DataType.XYYY)
                {
                    pointer = rhd.DataLength * (bX + chcnt * bY) * block;
                }
                fs.Seek(pointer, SeekOrigin.Current);
                type = 0;
                for (i = 0; i < rhd.DataCHCnt; i++)
                {
                    if (rhd.iDataChMapExt[i] == 1)
                    {
                        if (rhd.DataType == (int)DataType.XYXY)
                        {
                            pointer = bX * rhd.DataLength;
                            fs.Seek(pointer, SeekOrigin.Current);
                        }//if
                        if ((rhd.DataType == (int)DataType.XYYY) && (type == 0))
                        {
                            pointer = bX * rhd.DataLength;
                            fs.Seek(pointer, SeekOrigin.Current);
                            type = 1;
                        }//if
                        if (i == chNdxFrom)
                        {
                            for (j = 0; j < rhd.DataLength; j++)
                            {
                                arr = ReadBack(r, rhd.YType);
                                arrY.SetValue(arr, j);
                            }//for j
                        }
                        else
                        {
                            pointer = bY * rhd.DataLength;
                            fs.Seek(pointer, SeekOrigin.Current);
                        }
                    }//if
                }//for i
            }//if
            return 0;
        }//ireadCHYfromFile
        /// <summary>
        /// Largest Y of one channel, or of all built channels when chIndex is negative. It passes
        /// block 0, which for one-dimensional arrays is ignored.
        /// </summary>
        public float MaxY(int groupIndex, int chIndex)
        {
            int maxIndex = 0;
            return MaxMinY(groupIndex, chIndex, 0, 1, out maxIndex);
        } // MaxY in entire blocks (overloaded)
        public float MaxY(int groupIndex, int chIndex, int blockOffset)
        {
            int maxIndex = 0;
            return MaxMinY(groupIndex, chIndex, blockOffset, 1, out maxIndex);
        } // MaxY in a block (overloaded)
        /// <summary>
        /// maxIndex returns the sample index of the maximum within the chosen block.
        /// </summary>
        public float MaxY(int groupIndex, int chIndex, int blockOffset, out int maxIndex)
        {
            int maxIndex0 = 0;
            float retVal;
            retVal = MaxMinY(groupIndex, chIndex, blockOffset, 1, out maxIndex0);
            maxIndex = maxIndex0;
            return retVal;
        } // MaxY with index in a block (overloaded)
        /// <summary>
        /// Limits the search to samples Bndx..Endx, using the range rules of the MaxMinY overload
        /// it calls.
        /// </summary>
        public float MaxY(int groupIndex, int chIndex, int blockOffset, out int maxIndex, int Bndx, int Endx)
        {
            int maxIndex0 = 0;
            float retVal;
            retVal = MaxMinY(groupIndex, chIndex, blockOffset, 1, out maxIndex0, Bndx, Endx);
            maxIndex = maxIndex0;
            return retVal;
        } // MaxY with index in a block (overloaded)
        /// <summary>
        /// Smallest Y, with the same channel and block rules as MaxY.
        /// </summary>
        public float MinY(int groupIndex, int chIndex)
        {
            int minIndex = 0;
            return MaxMinY(groupIndex, chIndex, 0, 0, out minIndex);
        } // MinY in entire blocks (overloaded)
        public float MinY(int groupIndex, int chIndex, int blockOffset)
        {
            int minIndex = 0;
            return MaxMinY(groupIndex, chIndex, blockOffset, 0, out minIndex);
        } // MinY in a block (overloaded)
        public float MinY(int groupIndex, int chIndex, int blockOffset, out int minIndex)
        {
            int minIndex0 = 0;
            float retVal;
            retVal = MaxMinY(groupIndex, chIndex, blockOffset, 0, out minIndex0);
            minIndex = minIndex0;
            return retVal;
        } // MinY with index in a block (overloaded)
        /// <summary>
        /// Largest X. For YONLY groups it is computed from Xref and XSpacing instead of being read
        /// from arrays.
        /// </summary>
        public float MaxX(int groupIndex, int chIndex)
        {
            int maxIndex = 0;
            return MaxMinX(groupIndex, chIndex, 0, 1, out maxIndex);
        } // MaxX in entire blocks (overloaded)
        public float MaxX(int groupIndex, int chIndex, int blockOffset)
        {
            int maxIndex = 0;
            return MaxMinX(groupIndex, chIndex, blockOffset, 1, out maxIndex);
        } // MaxX in a block (overloaded)
        public float MaxX(int groupIndex, int chIndex, int blockOffset, out int maxIndex)
        {
            int maxIndex0 = 0;
            float retVal;
            retVal = MaxMinX(groupIndex, chIndex, blockOffset, 1, out maxIndex0);
            maxIndex = maxIndex0;
            return retVal;
        } // MaxX with index in a block (overloaded)
        /// <summary>
        /// Smallest X, with the same rules as MaxX.
        /// </summary>
        public float MinX(int groupIndex, int chIndex)
        {
            int minIndex = 0;
            return MaxMinX(groupIndex, chIndex, 0, 0, out minIndex);
        } // MinX in entire blocks (overloaded)
        public float MinX(int groupIndex, int chIndex, int blockOffset)
        {
            int minIndex = 0;
            return MaxMinX(groupIndex, chIndex, blockOffset, 0, out minIndex);
        } // MinX in a block (overloaded)
        public float MinX(int groupIndex, int chIndex, int blockOffset, out int minIndex)
        {
            int minIndex0 = 0;
            float retVal;
            retVal = MaxMinX(groupIndex, chIndex, blockOffset, 0, out minIndex0);
            minIndex = minIndex0;
            return retVal;
        } // MinX with index in a block (overloaded)
        /// <summary>
        /// Range version of MaxMinY. It swaps Bndx and Endx into order; then, per channel, a Bndx
        /// outside the array becomes the lower bound, and an Endx at or below the lower bound or
        /// past the upper bound becomes the upper bound. For example, a 100-sample channel with
        /// Bndx 10 and Endx 200 is searched over 10..99. The adjusted bounds carry over to the next
        /// channel in the all-channel loop.
        /// </summary>
        private float MaxMinY(int groupIndex, int chIndex, int blockOffset, int yFlag, out int sampleIndex, int Bndx, int Endx)
        {
            float tempValue;
            int lBound, uBound;
            int k;
            int first;
            // The infinities mean nothing has been seen yet. If no channel is built they remain,
            // and the result becomes 0.
            float arrMax = float.NegativeInfinity;
            float arrMin = float.PositiveInfinity;
            int maxIndex = 0;
            int minIndex = 0;
            first = 0;
            if (Bndx > Endx)
            {
                k = Bndx;
                Bndx = Endx;
                Endx = k;
            }

            if (chIndex < 0)
            {
                foreach (DataCH q in Group[groupIndex].CH)
                {
                    if (q != null)
                    {
                        lBound = q.Y.GetLowerBound(0);
                        uBound = q.Y.GetUpperBound(0);
                        if ((Bndx <= lBound) || (Bndx > uBound))
                        {
                            Bndx = lBound;
                        }
                        if ((Endx <= lBound) || (Endx > uBound))
                        {
                            Endx = uBound; //reset Endx
                        }
                        // The first non-null channel seeds the max and min with its first sample
                        // in range. In all-channel mode the returned index is a sample index only;
                        // it does not say which channel held the extreme.
                        if (first == 0)
                        {
                            tempValue = (float)Vcasting(q.Y, Bndx, blockOffset, Group[groupIndex].Header.YType);
                            arrMax = tempValue;
                            arrMin = tempValue;
                            maxIndex = Bndx;
                            minIndex = Bndx;
                            first = 1;
                        }
                        MaxMin(q.Y, blockOffset, ref arrMax, ref arrMin, Bndx, Endx,
                            Group[groupIndex].Header.YType, ref maxIndex, ref minIndex);
                    }//if
                }//foreach
            }// if
            else
            {
                if (Group[groupIndex].CH[chIndex] != null)
                {
                    lBound = Group[groupIndex].CH[chIndex].Y.GetLowerBound(0);
                    uBound = Group[groupIndex].CH[chIndex].Y.GetUpperBound(0);
                    if ((Bndx <= lBound) || (Bndx > uBound))
                    {
                        Bndx = lBound;
                    }
                    if ((Endx <= lBound) || (Endx > uBound))
                    {
                        Endx = uBound; //reset Endx
                    }
                    tempValue = (float)Vcasting(Group[groupIndex].CH[chIndex].Y, Bndx, blockOffset, Group[groupIndex].Header.YType);
                    arrMax = tempValue;
                    arrMin = tempValue;
                    maxIndex = Bndx;
                    minIndex = Bndx;
                    first = 1;
                    MaxMin(Group[groupIndex].CH[chIndex].Y, blockOffset, ref arrMax, ref arrMin, Bndx, Endx,
                        Group[groupIndex].Header.YType, ref maxIndex, ref minIndex);
                }
            }// if else
            if (yFlag == 0)
            {
                sampleIndex = minIndex;
                if (float.IsPositiveInfinity(arrMin))
                {
                    arrMin = 0;
                }
                return (float)arrMin;
            }
            else
            {
                sampleIndex = maxIndex;
                if (float.IsNegativeInfinity(arrMax))
                {
                    arrMax = 0;
                }
                return (float)arrMax;
            }//if else
        } // MaxMinY overloaded
        /// <summary>
        /// Scans each whole array along dimension 0 at the given block column. yFlag 0 returns the
        /// minimum and its index; any other value returns the maximum.
        /// </summary>
        private float MaxMinY(int groupIndex, int chIndex, int blockOffset, int yFlag, out int sampleIndex)
        {
            float tempValue;
            int lBound, uBound;
            int first;
            float arrMax = float.NegativeInfinity;
            float arrMin = float.PositiveInfinity;
            int maxIndex = 0;
            int minIndex = 0;
            first = 0;
            if (chIndex < 0)
            {
                foreach (DataCH q in Group[groupIndex].CH)
                {
                    if (q != null)
                    {
                        lBound = q.Y.GetLowerBound(0);
                        uBound = q.Y.GetUpperBound(0);
                        if (first == 0)
                        {
                            tempValue = (float)Vcasting(q.Y, lBound, blockOffset, Group[groupIndex].Header.YType);
                            arrMax = tempValue;
                            arrMin = tempValue;
                            first = 1;
                        }
                        MaxMin(q.Y, blockOffset, ref arrMax, ref arrMin, lBound, uBound,
                            Group[groupIndex].Header.YType, ref maxIndex, ref minIndex);
                    }//if
                }//foreach
            }// if
            else
            {
                if (Group[groupIndex].CH[chIndex] != null)
                {
                    lBound = Group[groupIndex].CH[chIndex].Y.GetLowerBound(0);
                    uBound = Group[groupIndex].CH[chIndex].Y.GetUpperBound(0);
                    tempValue = (float)Vcasting(Group[groupIndex].CH[chIndex].Y, lBound, blockOffset, Group[groupIndex].Header.YType);
                    arrMax = tempValue;
                    arrMin = tempValue;
                    first = 1;
                    MaxMin(Group[groupIndex].CH[chIndex].Y, blockOffset, ref arrMax, ref arrMin, lBound, uBound,
                        Group[groupIndex].Header.YType, ref maxIndex, ref minIndex);
                }
            }// if else
            if (yFlag == 0)
            {
                sampleIndex = minIndex;
                if (float.IsPositiveInfinity(arrMin))
                {
                    arrMin = 0;
                }
                return (float)arrMin;
            }
            else
            {
                sampleIndex = maxIndex;
                if (float.IsNegativeInfinity(arrMax))
                {
                    arrMax = 0;
                }
                return (float)arrMax;
            }//if else
        } // MaxMinY overloaded
        /// <summary>
        /// For YONLY the minimum is Xref at index 0, and the maximum is XSpacing × (DataLength - 1)
        /// + Xref at the last index; for example, Xref 0, XSpacing 0.001 and 1000 samples give
        /// 0.999. Other types scan the channels' X arrays, which for XYYY types all refer to the
        /// group's shared X.
        /// </summary>
        private float MaxMinX(int groupIndex, int chIndex, int blockOffset, int xFlag, out int sampleIndex)
        {
            float tempValue;
            int lBound, uBound;
            int first;
            float arrMax = float.NegativeInfinity;
            float arrMin = float.PositiveInfinity;
            int maxIndex = 0;
            int minIndex = 0;

            first = 0;
            if (Group[groupIndex].Header.DataType == (int)DataType.YONLY)
            {
                if (xFlag == 0)
                {
                    sampleIndex = 0;
                    return (float)Group[groupIndex].Header.Xref;
                }
                else
                {
                    sampleIndex = Group[groupIndex].Header.DataLength - 1;
                    return (float)Group[groupIndex].Header.XSpacing *
                        (Group[groupIndex].Header.DataLength - 1) + (float)Group[groupIndex].Header.Xref;
                }//if else
            }//if
            if (chIndex < 0)
            {
                foreach (DataCH q in Group[groupIndex].CH) // set reference X value as the first channel
                {
                    if (q != null)
                    {
                        lBound = q.X.GetLowerBound(0);
                        uBound = q.X.GetUpperBound(0);
                        if (first == 0)
                        {
                            tempValue = (float)Vcasting(q.X, lBound, blockOffset, Group[groupIndex].Header.XType);
                            arrMax = tempValue;
                            arrMin = tempValue;
                            first = 1;
                        }
                        MaxMin(q.X, blockOffset, ref arrMax, ref arrMin, lBound, uBound,
                            Group[groupIndex].Header.XType, ref maxIndex, ref minIndex);
                    }//if
                }//foreach
            }// if
            else
            {
                if (Group[groupIndex].CH[chIndex] != null)
                {
                    lBound = Group[groupIndex].CH[chIndex].X.GetLowerBound(0);
                    uBound = Group[groupIndex].CH[chIndex].X.GetUpperBound(0);
                    tempValue = (float)Vcasting(Group[groupIndex].CH[chIndex].X, lBound, blockOffset, Group[groupIndex].Header.XType);
                    arrMax = tempValue;
                    arrMin = tempValue;
                    first = 1;
                    MaxMin(Group[groupIndex].CH[chIndex].X, blockOffset, ref arrMax, ref arrMin, lBound, uBound,
                        Group[groupIndex].Header.XType, ref maxIndex, ref minIndex);
                }
            }// if else
            if (xFlag == 0)
            {
                sampleIndex = minIndex;
                if (float.IsPositiveInfinity(arrMin))
                {
                    arrMin = 0;
                }
                return (float)arrMin;
            }
            else
            {
                sampleIndex = maxIndex;
                if (float.IsNegativeInfinity(arrMax))
                {
                    arrMax = 0;
                }
                return (float)arrMax;
            }//if else
        } // MaxMinX with an index
        /// <summary>
        /// Scans arr over Bndx..Endx at block column blockOffset, after ordering the range and
        /// clamping it to dimension 0. arrMax, arrMin and their indexes change only on a strict
        /// improvement, so ties keep the earlier index.
        /// </summary>
        private void MaxMin(Array arr, int blockOffset, ref float arrMax, ref float arrMin, int Bndx, int Endx, 
                            int valueType, ref int maxIndex, ref int minIndex)
        {
            float tempValue;
            int uBound, lBound, i;
            uBound = arr.GetUpperBound(0);
            lBound = arr.GetLowerBound(0);
            if (Bndx > Endx)
            {
                i = Bndx;
                Bndx = Endx;
                Endx = i;
            }
            if (Bndx < lBound)
            {
                Bndx = lBound;
            }
            if (Endx > uBound)
            {
                Endx = uBound;
            }
            for (i = Bndx; i <= Endx; i++)
            {
                tempValue = Vcasting(arr, i, blockOffset, valueType);
                if (tempValue > arrMax)
                {
                    arrMax = tempValue;
                    maxIndex = i;
                }
                if (tempValue < arrMin)
                {
                    arrMin = tempValue;
                    minIndex = i;
                }//if
            }//for i
        }//MaxMin

        /// <summary>
        /// Fills the uff58header fields that describe the data from a built group's header. The
        /// ordinate type comes from YType (double, otherwise single) and the pair count from
        /// DataLength. YONLY gives even spacing with Xref and XSpacing; other types give uneven
        /// spacing. Returns 3 for a bad index and 4 for an unbuilt group; call it before a UFF58
        /// write so the record matches the group.
        /// </summary>
        public long HeaderOverwrite(Stream fs, int groupIndex)
        {
            int GroupNdx = groupIndex;

            if (GroupNdx < 0 || GroupNdx > idescriptor.DataGroupCnt - 1) { return 3; }
            if (IsGroupOn(GroupNdx) != 1) { return 4; }
            if (Group[GroupNdx].Header.YType == (int)ValueType.DOUBLE)
            {
                uff58header.L7OrdinateDataType = (int)Uff58Header.DataType.ComplexDouble;
            }
            else
            {
                uff58header.L7OrdinateDataType = (int)Uff58Header.DataType.ComplexSingle;
            }
            uff58header.L7NumberOfDataPairs = Group[GroupNdx].Header.DataLength;
            if (Group[GroupNdx].Header.DataType == (int)DataType.YONLY)
            {
                uff58header.L7AbscissaSpacing = (int)Uff58Header.AbscissaSpacingType.Even;
                uff58header.L7AbscissaMin = (float)Group[GroupNdx].Header.Xref;
                uff58header.L7AbscissaIncrement = Group[GroupNdx].Header.XSpacing;
            }
            else
            {
                uff58header.L7AbscissaSpacing = (int)Uff58Header.AbscissaSpacingType.Uneven;
                uff58header.L7AbscissaMin = 0f;
                uff58header.L7AbscissaIncrement = 0f;
            }
            return 0;
        }

        /// <summary>
        /// Writes a binary dataset 58 record from x and y; x is required when the header says the
        /// spacing is uneven.
        /// </summary>
        public long UFF58bWrite(Stream fs, Array x, Array y)
        {
            Array iy = null;
            return iUFF58Write(fs, x, y, iy, true);
        } // UFF58bWrite
        /// <summary>
        /// For even spacing, where no x values are written.
        /// </summary>
        public long UFF58bWrite(Stream fs, Array y)
        {
            Array iy = null;
            Array x = null;
            return iUFF58Write(fs, x, y, iy, true);
        } // UFF58bWrite (overloaded)
        /// <summary>
        /// Real and imaginary ordinates, used for the bi-ordinate types.
        /// </summary>
        public long UFF58bWriteComplex(Stream fs, Array x, Array ry, Array iy)
        {
            return iUFF58Write(fs, x, ry, iy, true);
        } // UFF58bWriteComplex
        public long UFF58bWriteComplex(Stream fs, Array ry, Array iy)
        {
            Array x = null;
            return iUFF58Write(fs, x, ry, iy, true);
        } // UFF58bWriteComplex (overloaded)

        /// <summary>
        /// Text form of the same record, using the same argument rules.
        /// </summary>
        public long UFF58Write(Stream fs, Array x, Array y)
        {
            Array iy = null;
            return iUFF58Write(fs, x, y, iy, false);
        } // UFF58Write
        public long UFF58Write(Stream fs, Array y)
        {
            Array iy = null;
            Array x = null;
            return iUFF58Write(fs, x, y, iy, false);
        } // UFF58Write (overloaded)
        public long UFF58WriteComplex(Stream fs, Array x, Array ry, Array iy)
        {
            return iUFF58Write(fs, x, ry, iy, false);
        } // UFF58WriteComplex
        public long UFF58WriteComplex(Stream fs, Array ry, Array iy)
        {
            Array x = null;
            return iUFF58Write(fs, x, ry, iy, false);
        } // UFF58WriteComplex (overloaded)
        
        /// <summary>
        /// Writes arrlength points as little-endian binary, interleaved point by point. For uneven
        /// spacing x comes first as a float, then y, or real then imaginary for bi-ordinate types,
        /// in the width the ordinate type names. Values are taken from index 0 of dimension 0, at
        /// block 0 for rank-2 arrays, and the byte count equals binarizedLength in the record
        /// header.
        /// </summary>
        private void iUFF58bData(BinaryWriter w, Array x, Array ry, Array iy, int arrlength)
        {
            int Bndx, block, dim2;
            Bndx = 0;
            block = 0;
            dim2 = 0;
            float[] arrx = null;
            // x is converted only for uneven spacing; for even spacing arrx stays null and is
            // never indexed.
            if (uff58header.L7AbscissaSpacing == (int)Uff58Header.AbscissaSpacingType.Uneven)
            {
                arrx = new float[arrlength];
                ArrToFloat(x, Bndx, block, dim2, arrx);
            }
            // At most one of the four branches matches. An unknown ordinate type writes no data,
            // and the record still closes with -1.
            if (uff58header.L7OrdinateDataType == (int)Uff58Header.DataType.ComplexSingle)
            {
                var tempy = new float[arrlength];
                ArrToFloat(ry, Bndx, block, dim2, tempy);
                if (uff58header.L7AbscissaSpacing == (int)Uff58Header.AbscissaSpacingType.Uneven)
                {
                    for (int i = 0; i < arrlength; i ++)
                    {
                        w.Write(arrx[i]);
                        w.Write(tempy[i]);
                    }
                }
                else
                {
                    for (int i = 0; i < arrlength; i++)
                    {
                        w.Write(tempy[i]);
                    }
                }
            }
            if (uff58header.L7OrdinateDataType == (int)Uff58Header.DataType.ComplexDouble)
            {
                var tempy = new double[arrlength];
                ArrToDouble(ry, Bndx, block, dim2, tempy);
                if (uff58header.L7AbscissaSpacing == (int)Uff58Header.AbscissaSpacingType.Uneven)
                {
                    for (int i = 0; i < arrlength; i ++)
                    {
                        w.Write(arrx[i]);
                        w.Write(tempy[i]);
                    }
                }
                else
                {
                    for (int i = 0; i < arrlength; i++)
                    {
                        w.Write(tempy[i]);
                    }
                }
            }
            // Bi-ordinate types write the real and imaginary values next to each other for every
            // point.
            if (uff58header.L7OrdinateDataType == (int)Uff58Header.DataType.BiOrdinateComplexSingle)
            {
                var tempry = new float[arrlength];
                var tempiy = new float[arrlength];
                ArrToFloat(ry, Bndx, block, dim2, tempry);
                ArrToFloat(iy, Bndx, block, dim2, tempiy);
                if (uff58header.L7AbscissaSpacing == (int)Uff58Header.AbscissaSpacingType.Uneven)
                {
                    for (int i = 0; i < arrlength; i ++)
                    {
                        w.Write(arrx[i]);
                        w.Write(tempry[i]);
                        w.Write(tempiy[i]);
                    }
                }
                else
                {
                    for (int i = 0; i < arrlength; i ++)
                    {
                        w.Write(tempry[i]);
                        w.Write(tempiy[i]);
                    }
                }
            }
            if (uff58header.L7OrdinateDataType == (int)Uff58Header.DataType.BiOrdinateComplexDouble)
            {
                var tempry = new double[arrlength];
                var tempiy = new double[arrlength];
                ArrToDouble(ry, Bndx, block, dim2, tempry);
                ArrToDouble(iy, Bndx, block, dim2, tempiy);
                if (uff58header.L7AbscissaSpacing == (int)Uff58Header.AbscissaSpacingType.Uneven)
                {
                    for (int i = 0; i < arrlength; i ++)
                    {
                        w.Write(arrx[i]);
                        w.Write(tempry[i]);
                        w.Write(tempiy[i]);
                    }
                }
                else
                {
                    for (int i = 0; i < arrlength; i ++)
                    {
                        w.Write(tempry[i]);
                        w.Write(tempiy[i]);
                    }
                }
            }
        } // iUFF58bData

        private void iUFF58Data(BinaryWriter w, Array x, Array ry, Array iy, int arrlength)
        {
            int Bndx, block, dim2;
            // CRLF ends every line; the binary reader counts these byte pairs to find where the
            // data starts.
            byte[] EOL = new byte[2] { 13, 10 }; //EOL = CRLF
            // Values per line: 6 single ordinates, 4 double ordinates, 3 single pairs, or 2 groups
            // when doubles or triples are involved. Every line stays within 80 characters, and the
            // text reader uses the same counts.
            const int pairPerLine = 6;
            const int pairPerLineDouble = 4;
            const int pairPerLineComplex = 3;
            const int pairPerLineComplexDouble = 2;
            int dataPairCnt;
            string outputLine;
            Bndx = 0;
            block = 0;
            dim2 = 0;
            float[] arrx = null;
            if (uff58header.L7AbscissaSpacing == (int)Uff58Header.AbscissaSpacingType.Uneven)
            {
                arrx = new float[arrlength];
                ArrToFloat(x, Bndx, block, dim2, arrx);
            }
            if (uff58header.L7OrdinateDataType == (int)Uff58Header.DataType.ComplexSingle)
            {
                var tempy = new float[arrlength];
                ArrToFloat(ry, Bndx, block, dim2, tempy);
                if (uff58header.L7AbscissaSpacing == (int)Uff58Header.AbscissaSpacingType.Uneven)
                {
                    // The last line holds the remainder; for example, 10 pairs at 3 per line give
                    // lines of 3, 3, 3 and 1.
                    for (int i = 0; i < arrlength; i += pairPerLineComplex)
                    {
                        if (arrlength - i >= pairPerLineComplex)
                        {
                            dataPairCnt = pairPerLineComplex;
                        }
                        else
                        {
                            dataPairCnt = 
                            arrlength - i;
                        }
                        outputLine = "";
                        for (int j = 0; j < dataPairCnt; j++)
                        {
                            // E5 with the invariant culture gives five decimals and a three-digit
                            // exponent, e.g. 1.5 -> "1.50000E+000" (12 characters). Padding to 13
                            // leaves room for a minus sign.
                            outputLine += arrx[i + j].ToString("E5", CultureInfo.InvariantCulture).PadLeft(13, ' ');
                            outputLine += tempy[i + j].ToString("E5", CultureInfo.InvariantCulture).PadLeft(13, ' ');
                        }
                        w.Write(outputLine.ToCharArray());
                        w.Write(EOL);
                    }
                }
                else
                {
                    for (int i = 0; i < arrlength; i += pairPerLine)
                    {
                        if (arrlength - i >= pairPerLine)
                        {
                            dataPairCnt = pairPerLine;
                        }
                        else
                        {
                            dataPairCnt = arrlength - i;
                        }
                        outputLine = "";
                        for (int j = 0; j < dataPairCnt; j++)
                        {
                            outputLine += tempy[i + j].ToString("E5", CultureInfo.InvariantCulture).PadLeft(13, ' ');
                        }
                        w.Write(outputLine.ToCharArray());
                        w.Write(EOL);
                    }

                }
            }
            if (uff58header.L7OrdinateDataType == (int)Uff58Header.DataType.ComplexDouble)
            {
                var tempy = new double[arrlength];
                ArrToDouble(ry, Bndx, block, dim2, tempy);
                if (uff58header.L7AbscissaSpacing == (int)Uff58Header.AbscissaSpacingType.Uneven)
                {
                    for (int i = 0; i < arrlength; i += pairPerLineComplexDouble)
                    {
                        if (arrlength - i >= pairPerLineComplexDouble)
                        {
                            dataPairCnt = pairPerLineComplexDouble;
                        }
                        else
                        {
                            dataPairCnt = arrlength - i;
                        }
                        outputLine = "";
                        for (int j = 0; j < dataPairCnt; j++)
                        {
                            outputLine += arrx[i + j].ToString("E5", CultureInfo.InvariantCulture).PadLeft(13, ' ');
                            // E12 gives, for example, -1.5 -> "-1.500000000000E+000", exactly 20
                            // characters; positive values are padded to 20.
                            outputLine += tempy[i + j].ToString("E12", CultureInfo.InvariantCulture).PadLeft(20, ' ');
                        }
                        w.Write(outputLine.ToCharArray());
                        w.Write(EOL);
                    }
                }
                else
                {
                    for (int i = 0; i < arrlength; i += pairPerLineDouble)
                    {
                        if (arrlength - i >= pairPerLineDouble)
                        {
                            dataPairCnt = pairPerLineDouble;
                        }
                        else
                        {
                            dataPairCnt = arrlength - i;
                        }
                        outputLine = "";
                        for (int j = 0; j < dataPairCnt; j++)
                        {
                            outputLine += tempy[i + j].ToString("E12", CultureInfo.InvariantCulture).PadLeft(20, ' ');
                        }
                        w.Write(outputLine.ToCharArray());
                        w.Write(EOL);
                    }

                }
            }
            if (uff58header.L7OrdinateDataType == (int)Uff58Header.DataType.BiOrdinateComplexSingle)
            {
                var tempry = new float[arrlength];
                var tempiy = new float[arrlength];
                ArrToFloat(ry, Bndx, block, dim2, tempry);
                ArrToFloat(iy, Bndx, block, dim2, tempiy);
                if (uff58header.L7AbscissaSpacing == (int)Uff58Header.AbscissaSpacingType.Uneven)
                {
                    // Uneven bi-ordinate singles go two triples per line, at 3 × 13 = 39
                    // characters each, which matches the 39-column steps of the text reader.
                    for (int i = 0; i < arrlength; i += pairPerLineComplexDouble)
                    {
                        if (arrlength - i >= pairPerLineComplexDouble) { dataPairCnt = pairPerLineComplexDouble; } else { dataPairCnt = arrlength - i; }
                        outputLine = "";
                        for (int j = 0; j < dataPairCnt; j++)
                        {
                            outputLine += arrx[i + j].ToString("E5", CultureInfo.InvariantCulture).PadLeft(13, ' ');
                            outputLine += tempry[i + j].ToString("E5", CultureInfo.InvariantCulture).PadLeft(13, ' ');
                            outputLine += tempiy[i + j].ToString("E5", CultureInfo.InvariantCulture).PadLeft(13, ' ');
                        }
                        w.Write(outputLine.ToCharArray());
                        w.Write(EOL);
                    }
                }
                else
                {
                    for (int i = 0; i < arrlength; i += pairPerLineComplex)
                    {
                        if (arrlength - i >= pairPerLineComplex) { dataPairCnt = pairPerLineComplex; } else { dataPairCnt = arrlength - i; }
                        outputLine = "";
                        for (int j = 0; j < dataPairCnt; j++)
                        {
                            outputLine += tempry[i + j].ToString("E5", CultureInfo.InvariantCulture).PadLeft(13, ' ');
                            outputLine += tempiy[i + j].ToString("E5", CultureInfo.InvariantCulture).PadLeft(13, ' ');
                        }
                        w.Write(outputLine.ToCharArray());
                        w.Write(EOL);
                    }
                }
            }
            if (uff58header.L7OrdinateDataType == (int)Uff58Header.DataType.BiOrdinateComplexDouble)
            {
                var tempry = new double[arrlength];
                var tempiy = new double[arrlength];
                ArrToDouble(ry, Bndx, block, dim2, tempry);
                ArrToDouble(iy, Bndx, block, dim2, tempiy);
                if (uff58header.L7AbscissaSpacing == (int)Uff58Header.AbscissaSpacingType.Uneven)
                {
                    // One uneven double bi-ordinate triple per line: 13 + 20 + 20 = 53 characters.
                    for (int i = 0; i < arrlength; i ++)
                    {
                        outputLine = "";
                        outputLine += arrx[i].ToString("E5", CultureInfo.InvariantCulture).PadLeft(13, ' ');
                        outputLine += tempry[i].ToString("E12", CultureInfo.InvariantCulture).PadLeft(20, ' ');
                        outputLine += tempiy[i].ToString("E12", CultureInfo.InvariantCulture).PadLeft(20, ' ');
                        w.Write(outputLine.ToCharArray());
                        w.Write(EOL);
                    }
                }
                else
                {
                    for (int i = 0; i < arrlength; i += pairPerLineComplexDouble)
                    {
                        if (arrlength - i >= pairPerLineComplexDouble)
                        {
                            dataPairCnt = pairPerLineComplexDouble;
                        }
                        else
                        {
                            dataPairCnt = arrlength - i;
                        }
                        outputLine = "";
                        for (int j = 0; j < dataPairCnt; j ++)
                        {
                            outputLine += tempry[i+j].ToString("E12", CultureInfo.InvariantCulture).PadLeft(20, ' ');
                            outputLine += tempiy[i+j].ToString("E12", CultureInfo.InvariantCulture).PadLeft(20, ' ');
                        }
                        w.Write(outputLine.ToCharArray());
                        w.Write(EOL);
                    }
                }
            }
        } // iUFF58Data

        /// <summary>
        /// Writes one complete record: the -1 delimiter, the dataset line, five ID lines, six
        /// header lines, the data and a closing -1, each line ending in CRLF. The point count is
        /// the shortest input, capped at L7NumberOfDataPairs. Returns 1 without ry, 2 without x
        /// when spacing is uneven, 3 without iy for binary bi-ordinate types, and 0 otherwise.
        /// </summary>
        private long iUFF58Write(Stream fs, Array x, Array ry, Array iy, bool isbinary)
        {
            BinaryWriter w = new BinaryWriter(fs);
            byte[] EOL = new byte[2] { 13, 10 }; //EOL = CRLF
            string outputline = "";
            if (ry == null) {return 1;}
            int arrlength;
            if (uff58header.L7AbscissaSpacing == (int)Uff58Header.AbscissaSpacingType.Uneven)
            {
                if (x == null) { return 2; }
                arrlength = Math.Min(x.GetLength(0), ry.GetLength(0));
            }
            else
            {
                arrlength = ry.GetLength(0);
            }
            // For example, 1200-point arrays with L7NumberOfDataPairs set to 1000 write 1000
            // points.
            if (arrlength > uff58header.L7NumberOfDataPairs)
            {
                arrlength = uff58header.L7NumberOfDataPairs;
            }
            if (isbinary)
            {
                int xBytes;
                int yBytes;
                int binarizedLength;

                binarizedLength = 0;
                if (uff58header.L7AbscissaSpacing == (int)Uff58Header.AbscissaSpacingType.Uneven)
                {
                    xBytes = 4;
                }
                else
                {
                    xBytes = 0;
                }
                switch (uff58header.L7OrdinateDataType)
                {
                    case (int)Uff58Header.DataType.ComplexSingle:
                        yBytes = 4;
                        // For example, uneven spacing with ComplexDouble and 1000 points gives (4
                        // + 8) × 1000 = 12000 bytes.
                        binarizedLength = (xBytes + yBytes) * arrlength;
                        break;
                    case (int)Uff58Header.DataType.ComplexDouble:
                        yBytes = 8;
                        binarizedLength = (xBytes + yBytes) * arrlength;
                        break;
                    case (int)Uff58Header.DataType.BiOrdinateComplexSingle:
                        if (iy == null) { return 3; }
                        arrlength = Math.Min(arrlength, iy.GetLength(0));
                        yBytes = 8;
                        binarizedLength = (xBytes + yBytes) * arrlength;
                        break;
                    case (int)Uff58Header.DataType.BiOrdinateComplexDouble:
                        if (iy == null) { return 3; }
                        arrlength = Math.Min(arrlength, iy.GetLength(0));
                        yBytes = 16;
                        binarizedLength = (xBytes + yBytes) * arrlength;
                        break;
                }
                // The binary dataset line is 79 characters long. Its fifth field, columns 31 to
                // 42, carries binarizedLength, and UFF58ReadHeader parses it from there.
                outputline = "58b".PadLeft(7, ' ') + "1".PadLeft(6, ' ') + "2".PadLeft(6, ' ') + "11".PadLeft(12, ' ');
                outputline += binarizedLength.ToString().PadLeft(12, ' ');
                outputline = outputline + "0".PadLeft(6, ' ') + "0".PadLeft(6, ' ') + "0".PadLeft(12, ' ') + "0".PadLeft(12, ' ');
            }
            else
            {
                outputline = "58".PadLeft(6, ' ');
            } // if

            string strtemp = "    -1";
            w.Write(strtemp.ToCharArray());
            w.Write(EOL);
            w.Write(outputline.ToCharArray());
            w.Write(EOL);

            strtemp = "NONE";
            // The ID lines are written as stored, with no padding or cutting. Each must stay a
            // single line, because both data readers count line ends to find the data.
            w.Write(uff58header.IDLine1ModelIdentification.ToCharArray());
            w.Write(EOL);
            w.Write(uff58header.IDLine2RunIdenfication.ToCharArray());
            w.Write(EOL);
            w.Write(uff58header.IDLine3RunDateTime.ToCharArray());
            w.Write(EOL);
            w.Write(uff58header.IDLine4LoadCaseName.ToCharArray());
            w.Write(EOL);
            w.Write(uff58header.IDLine5.ToCharArray());
            w.Write(EOL);
            outputline = uff58header.L6FunctionType.ToString().PadLeft(5, ' ');
            outputline += uff58header.L6FunctionIDNumber.ToString().PadLeft(10, ' ');
            outputline += uff58header.L6VersionNumber.ToString().PadLeft(5, ' ');
            outputline = outputline + uff58header.L6LoadCaseIDNumber.ToString().PadLeft(10, ' ') + " ";
            outputline += uff58header.L6ResponseEntityName.PadRight(10, ' ');
            outputline += uff58header.L6ResponseNode.ToString().PadLeft(10, ' ');
            outputline = outputline + uff58header.L6ResponseDirection.ToString().PadLeft(4, ' ') + " ";
            outputline += uff58header.L6ReferenceEntityName.PadRight(10, ' ');
            outputline += uff58header.L6ReferenceNode.ToString().PadLeft(10, ' ');
            outputline += uff58header.L6ReferenceDirection.ToString().PadLeft(4, ' ');
            w.Write(outputline.ToCharArray());
            w.Write(EOL);
            outputline = uff58header.L7OrdinateDataType.ToString().PadLeft(10, ' ');
            outputline += arrlength.ToString().PadLeft(10, ' ');
            outputline += uff58header.L7AbscissaSpacing.ToString().PadLeft(10, ' ');
            outputline += uff58header.L7AbscissaMin.ToString("E5", CultureInfo.InvariantCulture).PadLeft(13, ' ');
            outputline += uff58header.L7AbscissaIncrement.ToString("E5", CultureInfo.InvariantCulture).PadLeft(13, ' ');
            outputline += uff58header.L7ZaxisValue.ToString("E5", CultureInfo.InvariantCulture).PadLeft(13, ' ');
            w.Write(outputline.ToCharArray());
            w.Write(EOL);
            outputline = uff58header.L8XSpecificDataType.ToString().PadLeft(10, ' ');
            outputline += uff58header.L8XLengthUnitsExponent.ToString().PadLeft(5, ' ');
            outputline += uff58header.L8XForceUnitsExponent.ToString().PadLeft(5, ' ');
            outputline = outputline + uff58header.L8XTemperatureUnitsExponent.ToString().PadLeft(5, ' ') + " ";
            outputline = outputline + uff58header.L8XAxisLabel.ToString().PadRight(20, ' ') + " ";
            outputline += uff58header.L8XAxisUnitsLabel.ToString().PadRight(20, ' ');
            w.Write(outputline.ToCharArray());
            w.Write(EOL);
            outputline = uff58header.L9YSpecificDataType.ToString().PadLeft(10, ' ');
            outputline += uff58header.L9YLengthUnitsExponent.ToString().PadLeft(5, ' ');
            outputline += uff58header.L9YForceUnitsExponent.ToString().PadLeft(5, ' ');
            outputline = outputline + uff58header.L9YTemperatureUnitsExponent.ToString().PadLeft(5, ' ') + " ";
            outputline = outputline + uff58header.L9YAxisLabel.ToString().PadRight(20, ' ') + " ";
            outputline += uff58header.L9YAxisUnitsLabel.ToString().PadRight(20, ' ');
            w.Write(outputline.ToCharArray());
            w.Write(EOL);
            outputline = uff58header.L10YDSpecificDataType.ToString().PadLeft(10, ' ');
            outputline += uff58header.L10YDLengthUnitsExponent.ToString().PadLeft(5, ' ');
            outputline += uff58header.L10YDForceUnitsExponent.ToString().PadLeft(5, ' ');
            outputline = outputline + uff58header.L10YDTemperatureUnitsExponent.ToString().PadLeft(5, ' ') + " ";
            outputline = outputline + uff58header.L10YDAxisLabel.ToString().PadRight(20, ' ') + " ";
            outputline += uff58header.L10YDAxisUnitsLabel.ToString().PadRight(20, ' ');
            w.Write(outputline.ToCharArray());
            w.Write(EOL);
            outputline = uff58header.L11ZSpecificDataType.ToString().PadLeft(10, ' ');
            outputline += uff58header.L11ZLengthUnitsExponent.ToString().PadLeft(5, ' ');
            outputline += uff58header.L11ZForceUnitsExponent.ToString().PadLeft(5, ' ');
            outputline = outputline + uff58header.L11ZTemperatureUnitsExponent.ToString().PadLeft(5, ' ') + " ";
            outputline = outputline + uff58header.L11ZAxisLabel.ToString().PadRight(20, ' ') + " ";
            outputline += uff58header.L11ZAxisUnitsLabel.ToString().PadRight(20, ' ');
            w.Write(outputline.ToCharArray());
            w.Write(EOL);
            long binaryStartP = fs.Position;
            if(isbinary)
            {
                iUFF58bData(w, x, ry, iy, arrlength);
            }
            else
            {
                iUFF58Data(w, x, ry, iy, arrlength);
            }
            strtemp = "    -1";
            w.Write(strtemp.ToCharArray());
            w.Write(EOL);
            return 0;
        } // iUFF58Write

        /// <summary>
        /// Parses the 13 header lines of a record into uff58header. It returns "58" or "58b", or ""
        /// when the first two lines do not match. StreamReader reads ahead, so afterwards the
        /// stream position is not at the data, and the data readers rewind and count lines again.
        /// Numeric fields come from fixed columns, so a line shorter than the written widths
        /// throws.
        /// </summary>
        public string UFF58ReadHeader(Stream fs)
        {
            StreamReader r = new StreamReader(fs);
            string inputLine = null;
            string strtemp;
            string returnVal = "";
            int tempInt;
            strtemp = "    -1";
            inputLine = r.ReadLine();
            if (inputLine.TrimEnd() != strtemp) { return returnVal; }
            inputLine = r.ReadLine();
            if (inputLine.TrimEnd() == "    58") 
            { 
                returnVal = "58";
            }
            else if (inputLine.Length >= 77)
            {
                if (inputLine.Substring(0, 7).Trim() == "58b")
                {
                    returnVal = "58b";
                    tempInt = Convert.ToInt32(inputLine.Substring(31, 12).Trim());
                }//if
                else
                {
                    returnVal = "";
                    return returnVal;
                }//if else
            }
            else
            {
                returnVal = "";
                return returnVal;
            }//if else

            uff58header.IDLine1ModelIdentification = r.ReadLine();
            uff58header.IDLine2RunIdenfication = r.ReadLine();
            uff58header.IDLine3RunDateTime = r.ReadLine();
            uff58header.IDLine4LoadCaseName = r.ReadLine();
            uff58header.IDLine5 = r.ReadLine();
            inputLine = r.ReadLine();
            uff58header.L6FunctionType = Convert.ToInt32(inputLine.Substring(0, 5).Trim());
            uff58header.L6FunctionIDNumber = Convert.ToInt32(inputLine.Substring(5, 10).Trim());
            uff58header.L6VersionNumber = Convert.ToInt32(inputLine.Substring(15, 5).Trim());
            uff58header.L6LoadCaseIDNumber = Convert.ToInt32(inputLine.Substring(20, 10).Trim());
            // Entity names are read as 11-character slices that include the separating space
            // before each name; Trim removes it.
            uff58header.L6ResponseEntityName = inputLine.Substring(30, 11).Trim();
            uff58header.L6ResponseNode = Convert.ToInt32(inputLine.Substring(41, 10).Trim());
            uff58header.L6ResponseDirection = Convert.ToInt32(inputLine.Substring(51, 4).Trim());
            uff58header.L6ReferenceEntityName = inputLine.Substring(55, 11).Trim();
            uff58header.L6ReferenceNode = Convert.ToInt32(inputLine.Substring(66, 10).Trim());
            uff58header.L6ReferenceDirection = Convert.ToInt32(inputLine.Substring(76, 4).Trim());
            inputLine = r.ReadLine();
            uff58header.L7OrdinateDataType = Convert.ToInt32(inputLine.Substring(0, 10).Trim());
            uff58header.L7NumberOfDataPairs = Convert.ToInt32(inputLine.Substring(10, 10).Trim());
            uff58header.L7AbscissaSpacing = Convert.ToInt32(inputLine.Substring(20, 10).Trim());
            uff58header.L7AbscissaMin = Convert.ToSingle(inputLine.Substring(30, 13).Trim(), CultureInfo.InvariantCulture);
            uff58header.L7AbscissaIncrement = Convert.ToSingle(inputLine.Substring(43, 13).Trim(), CultureInfo.InvariantCulture);
            uff58header.L7ZaxisValue = Convert.ToSingle(inputLine.Substring(56, 13).Trim(), CultureInfo.InvariantCulture);
            inputLine = r.ReadLine();
            uff58header.L8XSpecificDataType = Convert.ToInt32(inputLine.Substring(0, 10).Trim());
            uff58header.L8XLengthUnitsExponent = Convert.ToInt32(inputLine.Substring(10, 5).Trim());
            uff58header.L8XForceUnitsExponent = Convert.ToInt32(inputLine.Substring(15, 5).Trim());
            uff58header.L8XTemperatureUnitsExponent = Convert.ToInt32(inputLine.Substring(20, 5).Trim());
            uff58header.L8XAxisLabel = inputLine.Substring(25, 21).Trim();
            uff58header.L8XAxisUnitsLabel = inputLine.Substring(46, 21).Trim();
            inputLine = r.ReadLine();
            uff58header.L9YSpecificDataType = Convert.ToInt32(inputLine.Substring(0, 10).Trim());
            uff58header.L9YLengthUnitsExponent = Convert.ToInt32(inputLine.Substring(10, 5).Trim());
            uff58header.L9YForceUnitsExponent = Convert.ToInt32(inputLine.Substring(15, 5).Trim());
            uff58header.L9YTemperatureUnitsExponent = Convert.ToInt32(inputLine.Substring(20, 5).Trim());
            uff58header.L9YAxisLabel = inputLine.Substring(25, 21).Trim();
            uff58header.L9YAxisUnitsLabel = inputLine.Substring(46, 21).Trim();
            inputLine = r.ReadLine();
            uff58header.L10YDSpecificDataType = Convert.ToInt32(inputLine.Substring(0, 10).Trim());
            uff58header.L10YDLengthUnitsExponent = Convert.ToInt32(inputLine.Substring(10, 5).Trim());
            uff58header.L10YDForceUnitsExponent = Convert.ToInt32(inputLine.Substring(15, 5).Trim());
            uff58header.L10YDTemperatureUnitsExponent = Convert.ToInt32(inputLine.Substring(20, 5).Trim());
            uff58header.L10YDAxisLabel = inputLine.Substring(25, 21).Trim();
            uff58header.L10YDAxisUnitsLabel = inputLine.Substring(46, 21).Trim();
            inputLine = r.ReadLine();
            uff58header.L11ZSpecificDataType = Convert.ToInt32(inputLine.Substring(0, 10).Trim());
            uff58header.L11ZLengthUnitsExponent = Convert.ToInt32(inputLine.Substring(10, 5).Trim());
            uff58header.L11ZForceUnitsExponent = Convert.ToInt32(inputLine.Substring(15, 5).Trim());
            uff58header.L11ZTemperatureUnitsExponent = Convert.ToInt32(inputLine.Substring(20, 5).Trim());
            uff58header.L11ZAxisLabel = inputLine.Substring(25, 21).Trim();
            uff58header.L11ZAxisUnitsLabel = inputLine.Substring(46, 21).Trim();
            return returnVal;
        } // UFF58ReadHeader
        /// <summary>
        /// Reads a record into uffx, uffry and uffiy, sized by the header's pair count. x is
        /// allocated only for uneven spacing, y as float or double by type, and imaginary values
        /// only for bi-ordinate types. The record must start at position 0, because the data
        /// readers rewind there. A pair count outside 0..file length throws InvalidDataException;
        /// the method returns 0.
        /// </summary>
        public long UFF58ReadData(Stream fs)
        {
            string returnValue = UFF58ReadHeader(fs);
            long returnLong = 0;
            uffx = null;
            uffry = null;
            uffiy = null;
            if (returnValue != "" &&
                (uff58header.L7NumberOfDataPairs < 0 || uff58header.L7NumberOfDataPairs > fs.Length))
            {
                throw new InvalidDataException("Number of data pairs exceeds file size.");
            }
            if (uff58header.L7AbscissaSpacing == (int)Uff58Header.AbscissaSpacingType.Even) //even
            {
                if (uff58header.L7OrdinateDataType == (int)Uff58Header.DataType.ComplexSingle)
                {
                    uffry = new float[uff58header.L7NumberOfDataPairs];
                }
                if (uff58header.L7OrdinateDataType == (int)Uff58Header.DataType.ComplexDouble)
                {
                    uffry = new double[uff58header.L7NumberOfDataPairs];
                }
            }
            else
            {
                uffx = new float[uff58header.L7NumberOfDataPairs]; 
                if (uff58header.L7OrdinateDataType == (int)Uff58Header.DataType.ComplexSingle)
                {
                    uffry = new float[uff58header.L7NumberOfDataPairs];
                }
                if (uff58header.L7OrdinateDataType == (int)Uff58Header.DataType.ComplexDouble)
                {
                    uffry = new double[uff58header.L7NumberOfDataPairs];
                }
            }
            if (uff58header.L7OrdinateDataType == (int)Uff58Header.DataType.BiOrdinateComplexSingle)
            {
                uffry = new float[uff58header.L7NumberOfDataPairs];
                uffiy = new float[uff58header.L7NumberOfDataPairs];
            }
            if (uff58header.L7OrdinateDataType == (int)Uff58Header.DataType.BiOrdinateComplexDouble)
            {
                uffry = new double[uff58header.L7NumberOfDataPairs];
                uffiy = new double[uff58header.L7NumberOfDataPairs];
            }
            if (returnValue == "58b")
            {
                returnLong = iUFF58bReadData(fs, uffx, uffry, uffiy);
            }
            else if (returnValue == "58")
            {
                returnLong = iUFF58ReadData(fs, uffx, uffry, uffiy);
            }
            return returnLong;
        } // UFF58ReadData
        /// <summary>
        /// Rewinds, skips the 13 header lines with a new StreamReader, and parses fixed-width
        /// fields in the line layout iUFF58Data writes. For example, even double ordinates are read
        /// at 20-character steps, four per line. Values are boxed as float or double to match the
        /// arrays UFF58ReadData allocated.
        /// </summary>
        private long iUFF58ReadData(Stream fs, Array x, Array ry, Array iy)
        {
            StreamReader r = new StreamReader(fs);
            object tempValue;
            string inputLine = "";
            int numOfLines = 0;
            const int pairPerLine = 6;
            const int pairPerLineDouble = 4;
            const int pairPerLineComplex = 3;
            const int pairPerLineComplexDouble = 2;
            // The header's StreamReader may have buffered past the data, so the position is reset
            // and lines are counted again from the start.
            fs.Position = 0;
            int i;
            for (i = 0; i < 13; i ++) // skip the first 13 lines
            {
                r.ReadLine();
            }
            int totalPair = uff58header.L7NumberOfDataPairs;
            if (uff58header.L7AbscissaSpacing == (int)Uff58Header.AbscissaSpacingType.Even)
            {
                if (uff58header.L7OrdinateDataType == (int)Uff58Header.DataType.ComplexSingle)
                {
                    for (i = 0; i < totalPair; i += pairPerLine)
                    {
                        if (totalPair - i >= pairPerLine) { numOfLines = pairPerLine; } else { numOfLines = totalPair - i; }
                        inputLine = r.ReadLine();
                        for (int j = 0; j < numOfLines; j ++)
                        {
                            tempValue = Convert.ToSingle(inputLine.Substring(j * 13, 13), CultureInfo.InvariantCulture);
                            ry.SetValue(tempValue, i + j);
                        }
                    }
                }
                if (uff58header.L7OrdinateDataType == (int)Uff58Header.DataType.ComplexDouble)
                {
                    for (i = 0; i < totalPair; i += pairPerLineDouble)
                    {
                        if (totalPair - i >= pairPerLineDouble) { numOfLines = pairPerLineDouble; } else { numOfLines = totalPair - i; }
                        inputLine = r.ReadLine();
                        for (int j = 0; j < numOfLines; j ++)
                        {
                            tempValue = Convert.ToDouble(inputLine.Substring(j * 20, 20), CultureInfo.InvariantCulture);
                            ry.SetValue(tempValue, i + j);
                        }
                    }
                }
                if (uff58header.L7OrdinateDataType == (int)Uff58Header.DataType.BiOrdinateComplexSingle)
                {
                    for (i = 0; i < totalPair; i += pairPerLineComplex)
                    {
                        if (totalPair - i >= pairPerLineComplex) { numOfLines = pairPerLineComplex; } else { numOfLines = totalPair - i; }
                        inputLine = r.ReadLine();
                        for (int j = 0; j < numOfLines; j ++)
                        {
                            tempValue = Convert.ToSingle(inputLine.Substring(j * 26, 13), CultureInfo.InvariantCulture);
                            ry.SetValue(tempValue, i + j);
                            tempValue = Convert.ToSingle(inputLine.Substring(j * 26 + 13, 13), CultureInfo.InvariantCulture);
                            iy.SetValue(tempValue, i + j);
                        }
                    }
                }
                if (uff58header.L7OrdinateDataType == (int)Uff58Header.DataType.BiOrdinateComplexDouble)
                {
                    for (i = 0; i < totalPair; i += pairPerLineComplexDouble)
                    {
                        if (totalPair - i >= pairPerLineComplexDouble) { numOfLines = pairPerLineComplexDouble; } else { numOfLines = totalPair - i; }
                        inputLine = r.ReadLine();
                        for (int j = 0; j < numOfLines; j ++)
                        {
                            tempValue = Convert.ToDouble(inputLine.Substring(j * 40, 20), CultureInfo.InvariantCulture);
                            ry.SetValue(tempValue, i + j);
                            tempValue = Convert.ToDouble(inputLine.Substring(j * 40 + 20, 20), CultureInfo.InvariantCulture);
                            iy.SetValue(tempValue, i + j);
                        }
                    }
                }
            }
            else
            {
                if (uff58header.L7OrdinateDataType == (int)Uff58Header.DataType.ComplexSingle)
                {
                    for (i = 0; i < totalPair; i += pairPerLineComplex)
                    {
                        if (totalPair - i >= pairPerLineComplex) { numOfLines = pairPerLineComplex; } else { numOfLines = totalPair - i; }
                        inputLine = r.ReadLine();
                        for (int j = 0; j < numOfLines; j ++)
                        {
                            tempValue = Convert.ToSingle(inputLine.Substring(j * 26, 13), CultureInfo.InvariantCulture);
                            x.SetValue(tempValue, i + j);
                            tempValue = Convert.ToSingle(inputLine.Substring(j * 26 + 13, 13), CultureInfo.InvariantCulture);
                            ry.SetValue(tempValue, i + j);
                        }
                    }
                }
                if (uff58header.L7OrdinateDataType == (int)Uff58Header.DataType.ComplexDouble)
                {
                    for (i = 0; i < totalPair; i += pairPerLineComplexDouble)
                    {
                        if (totalPair - i >= pairPerLineComplexDouble) { numOfLines = pairPerLineComplexDouble; } else { numOfLines = totalPair - i; }
                        inputLine = r.ReadLine();
                        for (int j = 0; j < numOfLines; j ++)
                        {
                            tempValue = Convert.ToSingle(inputLine.Substring(j * 33, 13), CultureInfo.InvariantCulture);
                            x.SetValue(tempValue, i + j);
                            tempValue = Convert.ToDouble(inputLine.Substring(j * 33 + 13, 20), CultureInfo.InvariantCulture);
                            ry.SetValue(tempValue, i + j);
                        }
                    }
                }
                if (uff58header.L7OrdinateDataType == (int)Uff58Header.DataType.BiOrdinateComplexSingle)
                {
                    for (i = 0; i < totalPair; i += pairPerLineComplexDouble)
                    {
                        if (totalPair - i >= pairPerLineComplexDouble) { numOfLines = pairPerLineComplexDouble; } else { numOfLines = totalPair - i; }
                        inputLine = r.ReadLine();
                        for (int j = 0; j < numOfLines; j ++)
                        {
                            tempValue = Convert.ToSingle(inputLine.Substring(j * 39, 13), CultureInfo.InvariantCulture);
                            x.SetValue(tempValue, i + j);
                            tempValue = Convert.ToSingle(inputLine.Substring(j * 39 + 13, 13), CultureInfo.InvariantCulture);
                            ry.SetValue(tempValue, i + j);
                            tempValue = Convert.ToSingle(inputLine.Substring(j * 39 + 26, 13), CultureInfo.InvariantCulture);
                            iy.SetValue(tempValue, i + j);
                        }
                    }
                }
                if (uff58header.L7OrdinateDataType == (int)Uff58Header.DataType.BiOrdinateComplexDouble)
                {
                    for (i = 0; i < totalPair; i ++)
                    {
                        inputLine = r.ReadLine();
                        tempValue = Convert.ToSingle(inputLine.Substring(0, 13), CultureInfo.InvariantCulture);
                        x.SetValue(tempValue, i);
                        tempValue = Convert.ToDouble(inputLine.Substring(13, 20), CultureInfo.InvariantCulture);
                        ry.SetValue(tempValue, i);
                        tempValue = Convert.ToDouble(inputLine.Substring(33, 20), CultureInfo.InvariantCulture);
                        iy.SetValue(tempValue, i);
                    }
                }
            }
            return 0;
        } // iUFF58ReadData
        /// <summary>
        /// Rewinds and reads bytes until 13 CRLF pairs have passed, then reads the interleaved
        /// binary points in the order iUFF58bData writes them. For uneven spacing x comes first as
        /// a float, then the real and, for bi-ordinate types, imaginary values as float or double.
        /// </summary>
        private long iUFF58bReadData(Stream fs, Array x, Array ry, Array iy)
        {
            BinaryReader r = new BinaryReader(fs);
            byte crTemp;
            object tempValue;
            fs.Position = 0;
            int i;
            // Each CR is checked against the byte after it; the loop stops right after the 13th
            // CRLF, which is where the binary data begins.
            for (i = 0; i < 13; )
            {
                crTemp = r.ReadByte();
                if ((crTemp == 13)&&(r.ReadByte() == 10))
                { 
                    // reaches CRLF
                    long nextLong = fs.Position;
                    i++;
                }
            } // for rows for return, it is assumed a return is "CRLF" byte sequence.
            if (uff58header.L7AbscissaSpacing == (int)Uff58Header.AbscissaSpacingType.Even)
            {
                if (uff58header.L7OrdinateDataType == (int)Uff58Header.DataType.ComplexSingle)
                {
                    for (i = 0; i <uff58header.L7NumberOfDataPairs; i ++)
                    {
                        tempValue = r.ReadSingle();
                        ry.SetValue(tempValue, i);
                    }
                }
                else if (uff58header.L7OrdinateDataType == (int)Uff58Header.DataType.ComplexDouble)
                {
                    for (i = 0; i < uff58header.L7NumberOfDataPairs; i ++)
                    {
                        tempValue = r.ReadDouble();
                        ry.SetValue(tempValue, i);
                    }
                }
                else if (uff58header.L7OrdinateDataType == (int)Uff58Header.DataType.BiOrdinateComplexSingle)
                {
                    for (i = 0; i < uff58header.L7NumberOfDataPairs; i ++)
                    {
                        tempValue = r.ReadSingle();
                        ry.SetValue(tempValue, i);
                        tempValue = r.ReadSingle();
                        iy.SetValue(tempValue, i);
                    }
                }
                else if (uff58header.L7OrdinateDataType == (int)Uff58Header.DataType.BiOrdinateComplexDouble)
                {
                    for (i = 0; i < uff58header.L7NumberOfDataPairs; i++)
                    {
                        tempValue = r.ReadDouble();
                        ry.SetValue(tempValue, i);
                        tempValue = r.ReadDouble();
                        iy.SetValue(tempValue, i);
                    }
                }
            }
            else
            {
                if (uff58header.L7OrdinateDataType == (int)Uff58Header.DataType.ComplexSingle)
                {
                    for (i = 0; i < uff58header.L7NumberOfDataPairs; i ++)
                    {
                        tempValue = r.ReadSingle();
                        x.SetValue(tempValue, i);
                        tempValue = r.ReadSingle();
                        ry.SetValue(tempValue, i);
                    }
                }
                else if (uff58header.L7OrdinateDataType == (int)Uff58Header.DataType.ComplexDouble)
                {
                    for (i = 0; i < uff58header.L7NumberOfDataPairs; i ++)
                    {
                        tempValue = r.ReadSingle();
                        x.SetValue(tempValue, i);
                        tempValue = r.ReadDouble();
                        ry.SetValue(tempValue, i);
                    }
                }
                else if (uff58header.L7OrdinateDataType == (int)Uff58Header.DataType.BiOrdinateComplexSingle)
                {
                    for (i = 0; i < uff58header.L7NumberOfDataPairs; i ++)
                    {
                        tempValue = r.ReadSingle();
                        x.SetValue(tempValue, i);
                        tempValue = r.ReadSingle();
                        ry.SetValue(tempValue, i);
                        tempValue = r.ReadSingle();
                        iy.SetValue(tempValue, i);
                    }
                }
                else if (uff58header.L7OrdinateDataType == (int)Uff58Header.DataType.BiOrdinateComplexDouble)
                {
                    for (i = 0; i < uff58header.L7NumberOfDataPairs; i ++)
                    {
                        tempValue = r.ReadSingle();
                        x.SetValue(tempValue, i);
                        tempValue = r.ReadDouble();
                        ry.SetValue(tempValue, i);
                        tempValue = r.ReadDouble();
                        iy.SetValue(tempValue, i);
                    }
                }
            } // if
            return 0;
        } // iUFF58bReadData

        /// <summary>
        /// Converts up to arrlength elements along dimension 0 of accel to float (fewer if the
        /// array is shorter), then appends them through iLTHWriteData and returns 0.
        /// </summary>
        public long LTHWrite (Stream fs, Array accel,
            uint arrlength, LTHFileHeader header)
        {
            int Bndx, block, dim2;
            Bndx = 0;
            block = 0;
            dim2 = 0;
            float[] accelar = null;
            // dim2 is 0 here, so this is the length of dimension 0, truncated to uint.
            uint temp = (uint)accel.GetLongLength(dim2);
            if(arrlength < temp)
            { temp = arrlength; }
            accelar = new float[temp];
            ArrToFloat(accel, Bndx, block, dim2, accelar);
            iLTHWriteData(fs, accelar, temp, header);
            return 0;
        } // LTHWrite

        /// <summary>
        /// Appends float samples directly, with no conversion.
        /// </summary>
        public long LTHWrite(Stream fs, float[] accel,
            uint arrlength, LTHFileHeader header)
        {
            iLTHWriteData(fs, accel, arrlength, header);
            return 0;
        } // LTHWrite


        /// <summary>
        /// Writes the header of a new file. The signature and the original file name are each
        /// padded or cut to 256 characters, and the other LTHFileHeader fields follow in fixed
        /// order, with datapoint as the point count. The update path in iLTHWriteData expects the
        /// count at byte 524 and the four maxima as floats at 536, 540, 544 and 548, so field sizes
        /// must keep those offsets.
        /// </summary>
        private void iLTHWriteHeader(Stream fs, LTHFileHeader header, uint datapoint)
        {
            int headerblock = iHLength;
            BinaryWriter w = new BinaryWriter(fs);
            string headertemp;
            headertemp = header.Signature.PadRight(headerblock);
            headertemp = headertemp.Substring(0, headerblock);
            w.Write(headertemp.ToCharArray());
            w.Write(header.nVersion);
            
            w.Write(header.bCompensation);
            
            headertemp = header.szOrgFileName.PadRight(headerblock);
            headertemp = headertemp.Substring(0, headerblock);
            w.Write(headertemp.ToCharArray());

            w.Write(header.nDataPos);
            w.Write(datapoint);
            w.Write(header.fSampleRate);
            w.Write(header.nCompPos);
            w.Write(header.fMaxAcc);
            w.Write(header.fMaxVel);
            w.Write(header.fPosMaxDisp);
            w.Write(header.fNegMaxDisp);
        } // iLTHWriteHeader

        /// <summary>
        /// Appends up to arrlength samples, never more than accel holds. An empty file first gets a
        /// header; otherwise the stored point count grows by the number appended, and each stored
        /// maximum is replaced when header's value is greater. For example, a file holding 1000
        /// points that gets 500 more stores 1500 at byte 524.
        /// </summary>
        private void iLTHWriteData(Stream fs, float[] accel,
            uint arrlength, LTHFileHeader header)
        {
            BinaryWriter w = new BinaryWriter(fs);
            uint iw;
            if (accel.LongLength < arrlength)
            { iw = (uint)accel.LongLength; }
            else
            { iw = arrlength; }
            uint prevDataPoint;
            float tempValue;
            // Seeking to the end returns the current length; 0 means a newly created file that
            // still needs its header.
            long templ = fs.Seek(0, SeekOrigin.End);
            if (templ == 0) //in case of newly created file
            {
                iLTHWriteHeader(fs, header, iw);
            }
            else
            {
                BinaryReader r = new BinaryReader(fs);
                templ = 524;
                fs.Seek(templ, SeekOrigin.Begin);
                uint tempUint = r.ReadUInt32();
                prevDataPoint = tempUint;
                // The read moved the position past the field, so the code seeks back before
                // overwriting it.
                fs.Seek(templ, SeekOrigin.Begin);
                w.Write(prevDataPoint + iw);

                templ = 536;
                fs.Seek(templ, SeekOrigin.Begin);
                tempValue = r.ReadSingle();                
                // Each maximum is read and overwritten in place only when the new value is
                // greater, so the file keeps the largest value seen across all appended parts.
                if (header.fMaxAcc > tempValue)
                {
                    fs.Seek(templ, SeekOrigin.Begin);
                    w.Write(header.fMaxAcc);
                }
                templ = 540; //+4
                fs.Seek(templ, SeekOrigin.Begin);
                tempValue = r.ReadSingle();
                if (header.fMaxVel > tempValue)
                {
                    fs.Seek(templ, SeekOrigin.Begin);
                    w.Write(header.fMaxVel);
                }
                templ = 544; //+4
                fs.Seek(templ, SeekOrigin.Begin);
                tempValue = r.ReadSingle();
                if (header.fPosMaxDisp > tempValue)
                {
                    fs.Seek(templ, SeekOrigin.Begin);
                    w.Write(header.fPosMaxDisp);
                }
                templ = 548;
                fs.Seek(templ, SeekOrigin.Begin);
                tempValue = r.ReadSingle();
                if (header.fNegMaxDisp > tempValue)
                {
                    fs.Seek(templ, SeekOrigin.Begin);
                    w.Write(header.fNegMaxDisp);
                }
            }
            // write data
            fs.Seek(0, SeekOrigin.End);
            // Samples always go to the end of the file, after the header or earlier samples, as
            // raw floats.
            for (long i = 0; i < iw; i++)
            {
                w.Write(accel[i]);
            }
        } // iLTHWriteData

        private void iLTHFreqCheck()
        {
        } // iLTHFreqCheck
    } // UData
}// UDataClass
