/*
 * Keeps multi-channel sampled data in memory as a table of groups, each with a header and
 * per-channel X and Y arrays, and moves it to and from three file forms: a native binary file, UFF
 * dataset 58 in text or binary, and an appendable LTH sample file. A native file is a descriptor
 * block with 64 group-code and 64 group-offset slots, then one fixed-size header per group
 * followed by its samples. Writing starts with WriteDescriptorToFile; each WriteDataToFile then
 * appends a header and samples, and goes back through saved stream positions to fill in the offset
 * table, the group map and the block count. Reading starts with ReadDescriptorfromFile, since
 * every group read looks up the offsets it loads. The public header field is a template: file
 * reads load into it, and dimData copies it into each group before allocating arrays sized from
 * it.
 */
using System;
using System.IO;
using System.Globalization;

namespace UDataClass
{
    /// <summary>
    /// Holds all state for one file session: the group table, the header template, the saved write
    /// positions and the last UFF58 read results. The saved positions belong to the stream last
    /// passed to WriteDescriptorToFile, so interleaving native writes to two streams through one
    /// instance would overwrite the wrong positions.
    /// </summary>
    public class UData
    {
        /// <summary>
        /// Written as the first characters of every descriptor. Its length, eight, sets how many
        /// characters iReadDescriptorfromFile reads back as the version, and iReadHeader compares
        /// that version to decide whether the channel-map extension follows.
        /// </summary>
        internal const string iversion = "03.00.00";
        /// <summary>
        /// Number of group-code and group-offset slots always written in the descriptor, the upper
        /// bound accepted for a stored group count, and the number of bits OnCount inspects; group
        /// bitmaps are longs, so no more than 64 groups fit in them.
        /// </summary>
        internal const int iDescriptorGroupCount = 64;
        /// <summary>
        /// Size of the descriptor block; the 'G' filler written after the offset table is iGLength
        /// less the descriptor length taken in generalInitial.
        /// </summary>
        internal const int iGLength = 1024;
        /// <summary>
        /// Fixed size of each group header in a native file: the readers jump to group offset plus
        /// iHLength to reach the samples. It is also the padded length of the two text fields in
        /// the LTH header.
        /// </summary>
        internal const int iHLength = 256;
        /// <summary>
        /// Character count of a group description; iReadHeader reads exactly this many characters.
        /// </summary>
        internal const int iHDescriptionLength = 40;

        /// <summary>
        /// Line that opens and closes each UFF dataset; the header reader compares against it after
        /// trimming trailing blanks.
        /// </summary>
        private const string UffDelimiter = "    -1";
        /// <summary>
        /// Carriage return and line feed written after every UFF text line; the binary UFF reader
        /// counts these two-byte pairs to find where the samples start.
        /// </summary>
        private static readonly byte[] LineEnd = { 13, 10 };

        /// <summary>
        /// Element types iIsConvertible accepts; each has its own case in iToFloat and iToDouble,
        /// except single precision, which their default branch takes.
        /// </summary>
        private static readonly Type[] iConvertibleTypes =
        {
            typeof(float), typeof(int), typeof(byte), typeof(DateTime), typeof(double),
            typeof(short), typeof(long), typeof(ushort), typeof(uint), typeof(ulong)
        };

        /// <summary>
        /// Filler length after the descriptor fields, set in generalInitial and used by
        /// WriteDescriptorToFile.
        /// </summary>
        internal int iGreservedLength;
        internal int iHreservedLength;
        /// <summary>
        /// Stream position of the block-count slot in the header written last; WriteDataToFile
        /// rewrites iMultiple there after each call.
        /// </summary>
        private long iCurrentMultipleP;
        /// <summary>
        /// Stream position where the 64-slot offset table starts; WriteHeaderToFile stores a
        /// group's offset at this position plus eight bytes per group index.
        /// </summary>
        private long iGroupOffsetP;
        /// <summary>
        /// Index of the group whose header was written last, or -1 right after a descriptor. A
        /// second WriteHeaderToFile for the same group is refused, which lets repeated
        /// WriteDataToFile calls append blocks under one header.
        /// </summary>
        private int iGroup;
        /// <summary>
        /// Blocks written under the current header; reset when a header is written and stored into
        /// that header's block-count slot.
        /// </summary>
        private int iMultiple;
        /// <summary>
        /// Bits of groups whose headers have been written to the file; written over the zero
        /// placeholder in the descriptor after each header.
        /// </summary>
        private long iGroupMap;
        /// <summary>
        /// Stream position of the group-map placeholder in the descriptor.
        /// </summary>
        private long iGroupMapP;
        /// <summary>
        /// Bits of groups whose arrays are allocated in memory: IsGroupOn reads it, dimData sets
        /// bits and DeleteData clears them. Resizing the group table clears all of it.
        /// </summary>
        private long dGroupMap;
        /// <summary>
        /// Descriptor with version, group count, units, group codes and group offsets;
        /// ReadDescriptorfromFile fills the offsets that the group readers depend on.
        /// </summary>
        private iDescriptor idescriptor;

        /// <summary>
        /// Group table indexed by group number; entries stay null until dimData or a file read
        /// allocates them.
        /// </summary>
        public DataGroup[] Group;
        /// <summary>
        /// Template header: dimData copies it into each group it allocates, and iReadHeader loads a
        /// group's stored header into it before allocation.
        /// </summary>
        public DataHeader header;
        /// <summary>
        /// Abscissa values from UFF58ReadData, left null when the dataset has even spacing.
        /// </summary>
        public Array uffx;
        /// <summary>
        /// Real, or only, ordinate values from UFF58ReadData, as float or double depending on the
        /// ordinate data type.
        /// </summary>
        public Array uffry;
        /// <summary>
        /// Imaginary ordinate values from UFF58ReadData for the complex data types 5 and 6,
        /// otherwise null.
        /// </summary>
        public Array uffiy;
        /// <summary>
        /// Shared by the UFF writers, which format its fields, and by UFF58ReadHeader, which
        /// overwrites them; HeaderOverwrite fills its data-type and abscissa fields from a group.
        /// </summary>
        public Uff58Header uff58header = new Uff58Header();

        /// <summary>
        /// Sets up a descriptor with 17 empty group slots and default units, then the default
        /// header template, so dimData can be called at once.
        /// </summary>
        public UData()
        {
            generalInitial();
            headerInitial();
        }

        /// <summary>
        /// Resets the descriptor to the current version, 17 group slots, an empty group map and the
        /// default units, and derives the descriptor and header filler lengths.
        /// </summary>
        private void generalInitial()
        {
            idescriptor.Version = iversion;
            idescriptor.DataGroupCnt = 17;
            // The group table, codes and offsets are sized together; the index checks throughout
            // compare against DataGroupCnt, so the three must stay the same length.
            Group = new DataGroup[idescriptor.DataGroupCnt];
            idescriptor.GroupMap = 0L;
            idescriptor.GroupCode = new int[idescriptor.DataGroupCnt];
            idescriptor.GroupOffset = new long[idescriptor.DataGroupCnt];
            idescriptor.units = default(Units);
            idescriptor.units.Time = (int)TimeUnit.MSEC;
            idescriptor.units.Accel = (int)AccelUnit.Gs;
            idescriptor.units.Force = (int)ForceUnit.Lbs;
            idescriptor.units.Vel = (int)VelUnit.InPSec;
            idescriptor.units.Disp = (int)DispUnit.In;
            idescriptor.units.Energy = (int)EnergyUnit.InLb;
            idescriptor.units.Mass = (int)MassUnit.Lbs;
            idescriptor.units.Tempr = (int)TempUnit.C;
            idescriptor.units.Humid = 1;
            // Filler that pads the descriptor to iGLength; WriteDescriptorToFile writes this many
            // 'G' characters after the offset table.
            iGreservedLength = iGLength - idescriptor.Length;
            iHreservedLength = iHLength - header.Length;
        }

        /// <summary>
        /// Default header template: four channels of five samples in one block, Y-only layout,
        /// single-precision X and Y, XDomain TIME and YDomain ACCEL, unit X spacing starting at
        /// zero, and room for 32 channels in one map word.
        /// </summary>
        private void headerInitial()
        {
            header.DataDescription = new string(' ', iHDescriptionLength);
            header.DataCHCnt = 4;
            header.DataType = (int)DataType.YONLY;
            header.DataLength = 5;
            // 14 sets bits 1, 2 and 3, so IsChOn reports channels 1 to 3 on and channel 0 off.
            header.DataCHMap = 14;
            header.XDomain = (int)Domain.TIME;
            header.XType = (int)ValueType.SINGLE;
            header.XSpacingLogLin = 0;
            header.YDomain = (int)Domain.ACCEL;
            header.YType = (int)ValueType.SINGLE;
            header.DataBlockCnt = 1;
            header.XSpacing = 1f;
            header.iDimOnOff = 0L;
            header.Xref = 0d;
            header.X1SpacingLogLin = 0;
            header.X1Spacing = 1f;
            header.X1ref = 0d;
            header.iMaxCh = 32;
            // One 32-bit word holds channels 0 to 31; MaxCH resizes this for larger channel
            // counts.
            header.iDataChMapExt = new uint[1];
        }

        /// <summary>
        /// Maximum channel count of the header; values above 32 resize the channel map.
        /// </summary>
        public int MaxCH
        {
            get
            {
                return header.iMaxCh;
            }
            set
            {
                // Values of 32 or less are ignored. Resizing replaces the map with zeroed words,
                // so channels above 31 must be set again; DataCHMap still holds word 0, and
                // setChOn, setChOff and setGroupHeader copy it back into word 0.
                if (value > 32)
                {
                    header.iMaxCh = value;
                    header.iDataChMapExt = new uint[ChMapCnt(header.iMaxCh)];
                }
            }
        }

        /// <summary>
        /// Number of 32-bit map words needed for maxCh channels, rounded up: 32 gives 1, 33 and 64
        /// give 2, 65 gives 3.
        /// </summary>
        internal int ChMapCnt(int maxCh)
        {
            return (int)Math.Ceiling(maxCh / 32d);
        }

        /// <summary>
        /// Turns a channel on in the header template. Word 0 is first refreshed from DataCHMap, the
        /// copy of channels 0 to 31 written to file, and DataCHMap is refreshed from word 0
        /// afterwards so both stay equal. Indices outside 0 to iMaxCh - 1 change nothing. Example:
        /// channel 35 sets bit 3 of word 1.
        /// </summary>
        public void setChOn(int chNdx)
        {
            header.iDataChMapExt[0] = (uint)header.DataCHMap;
            if (chNdx >= header.iMaxCh || chNdx < 0)
            {
                return;
            }
            int word = chNdx / 32;
            header.iDataChMapExt[word] = iSetBitOn(header.iDataChMapExt[word], chNdx % 32);
            header.DataCHMap = (int)header.iDataChMapExt[0];
        }

        /// <summary>
        /// Mirror of setChOn that clears the channel's bit, with the same syncing of word 0 and
        /// DataCHMap before and after.
        /// </summary>
        public void setChOff(int chNdx)
        {
            header.iDataChMapExt[0] = (uint)header.DataCHMap;
            if (chNdx >= header.iMaxCh || chNdx < 0)
            {
                return;
            }
            int word = chNdx / 32;
            header.iDataChMapExt[word] = iSetBitOff(header.iDataChMapExt[word], chNdx % 32);
            header.DataCHMap = (int)header.iDataChMapExt[0];
        }

        /// <summary>
        /// Tests one bit of a map word; callers pass 31 to test the top bit.
        /// </summary>
        private bool IsDimOn(uint number, int chIndex)
        {
            return ((number >> chIndex) & 1u) != 0;
        }

        /// <summary>
        /// Moves every channel in the template map up by one index, carrying bit 31 of each word
        /// into bit 0 of the next. Words are processed from the highest down, so each carry is read
        /// from a word that has not been shifted yet. Example with two words: [0x80000001, 0]
        /// becomes [0x00000002, 0x00000001].
        /// </summary>
        private void shiftChL()
        {
            header.iDataChMapExt[0] = (uint)header.DataCHMap;
            int words = header.iDataChMapExt.GetLength(0);
            // If the highest channel is already on, the map is left as it is instead of losing
            // that channel off the end.
            if (IsDimOn(header.iDataChMapExt[words - 1], 31))
            {
                return;
            }
            for (int word = words - 1; word >= 0; word--)
            {
                header.iDataChMapExt[word] = header.iDataChMapExt[word] << 1;
                if (word > 0 && IsDimOn(header.iDataChMapExt[word - 1], 31))
                {
                    header.iDataChMapExt[word] = iSetBitOn(header.iDataChMapExt[word], 0);
                }
            }
            header.DataCHMap = (int)header.iDataChMapExt[0];
        }

        /// <summary>
        /// Sets one bit of a 32-bit map word; a negative offset returns the word unchanged. C#
        /// masks uint shift counts to five bits, so callers pass the channel index modulo 32.
        /// </summary>
        private uint iSetBitOn(uint number, int bitOffset)
        {
            if (bitOffset < 0)
            {
                return number;
            }
            return number | (1u << bitOffset);
        }

        /// <summary>
        /// Clears one bit of a 32-bit map word, with the same negative-offset and shift rules as
        /// iSetBitOn.
        /// </summary>
        private uint iSetBitOff(uint number, int bitOffset)
        {
            if (bitOffset < 0)
            {
                return number;
            }
            return number & ~(1u << bitOffset);
        }

        /// <summary>
        /// Copies the header template into a group entry that already exists, first forcing at
        /// least 32 channel slots and capping the channel count at iMaxCh. The group gets its own
        /// map words, so later changes to the template's map do not reach it.
        /// </summary>
        private void setGroupHeader(int groupIndex)
        {
            if (header.iMaxCh < 32)
            {
                header.iMaxCh = 32;
            }
            if (header.iMaxCh < header.DataCHCnt)
            {
                header.DataCHCnt = header.iMaxCh;
            }
            DataGroup group = Group[groupIndex];
            group.Header.DataDescription = header.DataDescription;
            group.Header.DataCHCnt = header.DataCHCnt;
            group.Header.DataType = header.DataType;
            group.Header.DataLength = header.DataLength;
            group.Header.DataCHMap = header.DataCHMap;
            group.Header.XDomain = header.XDomain;
            group.Header.XType = header.XType;
            group.Header.XSpacingLogLin = header.XSpacingLogLin;
            group.Header.YDomain = header.YDomain;
            group.Header.YType = header.YType;
            group.Header.DataBlockCnt = header.DataBlockCnt;
            group.Header.XSpacing = header.XSpacing;
            group.Header.iDimOnOff = header.iDimOnOff;
            group.Header.Xref = header.Xref;
            group.Header.X1SpacingLogLin = header.X1SpacingLogLin;
            group.Header.X1Spacing = header.X1Spacing;
            group.Header.X1ref = header.X1ref;
            int mapCount = ChMapCnt(header.iMaxCh);
            // Spare bytes pad the written header: the header's Length is taken away from iHLength,
            // then four bytes per map word and four more. Example: iMaxCh 64 gives two map words,
            // so 12 bytes come off.
            int spareLength = iHLength - header.Length - (mapCount + 1) * 4;
            group.Header.iMaxCh = header.iMaxCh;
            group.Header.iDataChMapExt = new uint[mapCount];
            group.Header.spare = new byte[spareLength];
            for (int i = 0; i < mapCount; i++)
            {
                group.Header.iDataChMapExt[i] = header.iDataChMapExt[i];
            }
            // Word 0 is taken from DataCHMap so the group's first map word and the DataCHMap field
            // written to file agree.
            group.Header.iDataChMapExt[0] = (uint)header.DataCHMap;
        }

        public int DataGroupCnt
        {
            get
            {
                return idescriptor.DataGroupCnt;
            }
            // Setting the count reallocates the group table, codes and offsets empty and clears
            // the in-memory group bits, so every allocated group is dropped; set it before calling
            // dimData.
            set
            {
                idescriptor.DataGroupCnt = value;
                Group = new DataGroup[idescriptor.DataGroupCnt];
                idescriptor.GroupCode = new int[idescriptor.DataGroupCnt];
                idescriptor.GroupOffset = new long[idescriptor.DataGroupCnt];
                dGroupMap = 0L;
            }
        }

        /// <summary>
        /// Creates an array whose element type is named by VTypeString for a ValueType code, with
        /// one length per dimension: one length gives a sample vector, two give a samples-by-blocks
        /// array. Unknown codes fall back to single precision.
        /// </summary>
        private Array iCreateArray(int valueType, params int[] lengths)
        {
            return Array.CreateInstance(Type.GetType(VTypeString(valueType)), lengths);
        }

        /// <summary>
        /// Allocates the data arrays of the groups in the given range from the current header.
        /// </summary>
        /// <returns>0 on success, 1 if the range passes the group count, 2 for a negative start.</returns>
        public long dimData(int BgroupIndex, int EgroupIndex, bool MultiBlockOn)
        {
            // Bounds may come in either order; they are swapped so the loop always runs upward.
            if (EgroupIndex < BgroupIndex)
            {
                int swap = BgroupIndex;
                BgroupIndex = EgroupIndex;
                EgroupIndex = swap;
            }
            if (BgroupIndex < 0)
            {
                return 2L;
            }
            for (int groupIndex = BgroupIndex; groupIndex <= EgroupIndex; groupIndex++)
            {
                // Groups below the count are already allocated when 1 is returned, since the check
                // runs once per group.
                if (groupIndex >= idescriptor.DataGroupCnt)
                {
                    return 1L;
                }
                // Any existing group at this index is replaced, and its data are lost.
                Group[groupIndex] = new DataGroup();
                setGroupHeader(groupIndex);
                DataGroup group = Group[groupIndex];
                group.CH = new DataCH[group.Header.DataCHCnt];
                // Multi-block mode gives Y, and the X of XYXY and XYYY, a second dimension of
                // DataBlockCnt, indexed [sample, block]; the ALL-BLOCK types keep an X of
                // DataLength samples shared by all blocks.
                if (MultiBlockOn)
                {
                    group.MultiBlockOperation = true;
                    for (int ch = 0; ch < group.Header.DataCHCnt; ch++)
                    {
                        // Only channels the group reports as on get a DataCH; off channels stay
                        // null, and the min/max scans skip nulls.
                        if (group.isChOn(ch))
                        {
                            group.CH[ch] = new DataCH();
                            group.CH[ch].Y = iCreateArray(group.Header.YType, group.Header.DataLength, group.Header.DataBlockCnt);
                            if (group.Header.DataType == (int)DataType.XYXY)
                            {
                                group.CH[ch].X = iCreateArray(group.Header.XType, group.Header.DataLength, group.Header.DataBlockCnt);
                            }
                            if (group.Header.DataType == (int)DataType.XXXYYYALLBLOCK)
                            {
                                group.CH[ch].X = iCreateArray(group.Header.XType, group.Header.DataLength);
                            }
                        }
                    }
                    // XYYY channels all reference one X array held on the group, so writing X
                    // through one channel changes it for all of them.
                    if (group.Header.DataType == (int)DataType.XYYY)
                    {
                        group.X = iCreateArray(group.Header.XType, group.Header.DataLength, group.Header.DataBlockCnt);
                        for (int ch = 0; ch < group.Header.DataCHCnt; ch++)
                        {
                            if (group.isChOn(ch))
                            {
                                group.CH[ch].X = group.X;
                            }
                        }
                    }
                    if (group.Header.DataType == (int)DataType.XYYYALLBLOCK)
                    {
                        group.X = iCreateArray(group.Header.XType, group.Header.DataLength);
                        for (int ch = 0; ch < group.Header.DataCHCnt; ch++)
                        {
                            if (group.isChOn(ch))
                            {
                                group.CH[ch].X = group.X;
                            }
                        }
                    }
                }
                else
                {
                    // Single-block mode gives every array just DataLength samples, one block.
                    group.MultiBlockOperation = false;
                    for (int ch = 0; ch < group.Header.DataCHCnt; ch++)
                    {
                        if (group.isChOn(ch))
                        {
                            group.CH[ch] = new DataCH();
                            group.CH[ch].Y = iCreateArray(group.Header.YType, group.Header.DataLength);
                            if (group.Header.DataType == (int)DataType.XYXY || group.Header.DataType == (int)DataType.XXXYYYALLBLOCK)
                            {
                                group.CH[ch].X = iCreateArray(group.Header.XType, group.Header.DataLength);
                            }
                        }
                    }
                    if (group.Header.DataType == (int)DataType.XYYY || group.Header.DataType == (int)DataType.XYYYALLBLOCK)
                    {
                        group.X = iCreateArray(group.Header.XType, group.Header.DataLength);
                        for (int ch = 0; ch < group.Header.DataCHCnt; ch++)
                        {
                            if (group.isChOn(ch))
                            {
                                group.CH[ch].X = group.X;
                            }
                        }
                    }
                }
                // Marks the group allocated, then re-syncs DataCHMap from map word 0 and records
                // the map in iDimOnOff.
                dGroupMap = iSetBitOn(dGroupMap, groupIndex);
                group.Header.DataCHMap = (int)group.Header.iDataChMapExt[0];
                group.Header.iDimOnOff = group.Header.DataCHMap;
            }
            return 0L;
        }

        /// <summary>
        /// Reallocates one channel of an allocated group with fresh arrays sized from that group's
        /// header and turns its bit on; old data in the channel are discarded. Returns 1 for a
        /// group index out of range, 2 for an unallocated group, 3 for a channel outside the
        /// group's channel count, else 0.
        /// </summary>
        public long redimCH(int groupIndex, int chIndex)
        {
            if (groupIndex < 0 || groupIndex >= idescriptor.DataGroupCnt)
            {
                return 1L;
            }
            if (IsGroupOn(groupIndex) != 1L)
            {
                return 2L;
            }
            DataGroup group = Group[groupIndex];
            if (chIndex < 0 || group.Header.DataCHCnt <= chIndex)
            {
                return 3L;
            }
            int word = chIndex / 32;
            // Follows the group's mode, so multi-block groups get [sample, block] arrays as in
            // dimData.
            if (group.MultiBlockOperation)
            {
                group.CH[chIndex] = new DataCH();
                group.CH[chIndex].Y = iCreateArray(group.Header.YType, group.Header.DataLength, group.Header.DataBlockCnt);
                group.Header.iDataChMapExt[word] = iSetBitOn(group.Header.iDataChMapExt[word], chIndex % 32);
                if (group.Header.DataType == (int)DataType.XYXY)
                {
                    group.CH[chIndex].X = iCreateArray(group.Header.XType, group.Header.DataLength, group.Header.DataBlockCnt);
                }
                if (group.Header.DataType == (int)DataType.XXXYYYALLBLOCK)
                {
                    group.CH[chIndex].X = iCreateArray(group.Header.XType, group.Header.DataLength);
                }
            }
            else
            {
                group.MultiBlockOperation = false;
                group.CH[chIndex] = new DataCH();
                group.CH[chIndex].Y = iCreateArray(group.Header.YType, group.Header.DataLength);
                group.Header.iDataChMapExt[word] = iSetBitOn(group.Header.iDataChMapExt[word], chIndex % 32);
                if (group.Header.DataType == (int)DataType.XYXY || group.Header.DataType == (int)DataType.XXXYYYALLBLOCK)
                {
                    group.CH[chIndex].X = iCreateArray(group.Header.XType, group.Header.DataLength);
                }
            }
            // Shared-X layouts point the channel at the group's X array instead of giving it its
            // own.
            if (group.Header.DataType == (int)DataType.XYYY || group.Header.DataType == (int)DataType.XYYYALLBLOCK)
            {
                group.CH[chIndex].X = group.X;
            }
            group.Header.DataCHMap = (int)group.Header.iDataChMapExt[0];
            group.Header.iDimOnOff = group.Header.DataCHMap;
            return 0L;
        }

        /// <summary>
        /// Drops the groups in the range and clears their allocated bits; bounds may come in either
        /// order. Returns 2 for a negative start and 1 when the range passes the group count, after
        /// dropping the groups below it.
        /// </summary>
        public long DeleteData(int BgroupIndex, int EgroupIndex)
        {
            if (EgroupIndex < BgroupIndex)
            {
                int swap = BgroupIndex;
                BgroupIndex = EgroupIndex;
                EgroupIndex = swap;
            }
            if (BgroupIndex < 0)
            {
                return 2L;
            }
            for (int groupIndex = BgroupIndex; groupIndex <= EgroupIndex; groupIndex++)
            {
                if (groupIndex >= idescriptor.DataGroupCnt)
                {
                    return 1L;
                }
                Group[groupIndex] = null;
                dGroupMap = iSetBitOff(dGroupMap, groupIndex);
            }
            return 0L;
        }

        /// <summary>
        /// Nulls one channel, clears its map bit, then re-syncs DataCHMap and iDimOnOff from word
        /// 0. Returns 1 or 3 for a group or channel index out of range.
        /// </summary>
        public long DeleteCH(int groupIndex, int chIndex)
        {
            if (groupIndex < 0 || groupIndex >= idescriptor.DataGroupCnt)
            {
                return 1L;
            }
            DataGroup group = Group[groupIndex];
            if (chIndex < 0 || group.Header.DataCHCnt <= chIndex)
            {
                return 3L;
            }
            group.CH[chIndex] = null;
            int word = chIndex / 32;
            group.Header.iDataChMapExt[word] = iSetBitOff(group.Header.iDataChMapExt[word], chIndex % 32);
            group.Header.DataCHMap = (int)group.Header.iDataChMapExt[0];
            group.Header.iDimOnOff = group.Header.DataCHMap;
            return 0L;
        }

        /// <summary>
        /// Returns 1 if the group is allocated in memory, else 0. C# masks long shift counts to six
        /// bits, so the index is taken modulo 64.
        /// </summary>
        public long IsGroupOn(int groupIndex)
        {
            return (dGroupMap >> groupIndex) & 1L;
        }

        /// <summary>
        /// Returns bit chIndex of the group's channel map. The uint shift uses only the low five
        /// bits of chIndex, so together with the word index channel 33 reads bit 1 of word 1.
        /// </summary>
        public long IsChOn(int groupIndex, int chIndex)
        {
            int word = chIndex / 32;
            return (Group[groupIndex].Header.iDataChMapExt[word] >> chIndex) & 1u;
        }

        /// <summary>
        /// 64-bit form used for group bitmaps; offsets outside 0 to 63 leave the value unchanged.
        /// </summary>
        public long iSetBitOn(long number, int bitOffset)
        {
            if (bitOffset < 0 || bitOffset > 63)
            {
                return number;
            }
            long bit = 1L << bitOffset;
            return number | bit;
        }

        /// <summary>
        /// Clears a bit in a 64-bit group bitmap, with the same 0 to 63 range rule.
        /// </summary>
        public long iSetBitOff(long number, int bitOffset)
        {
            if (bitOffset < 0 || bitOffset > 63)
            {
                return number;
            }
            long bit = 1L << bitOffset;
            return number & ~bit;
        }

        /// <summary>
        /// Counts the set bits among the low 64; example: 0b1011 gives 3.
        /// </summary>
        public long OnCount(long number)
        {
            long count = 0L;
            for (int bit = 0; bit < iDescriptorGroupCount; bit++)
            {
                if (((number >> bit) & 1L) == 1L)
                {
                    count++;
                }
            }
            return count;
        }

        /// <summary>
        /// Reads a descriptor written by WriteDescriptorToFile from the stream's current position
        /// and rebuilds the group table, codes and offsets from it. newGroupCnt can enlarge the
        /// stored group count but never shrink it; the extra slots read the zero padding of the
        /// 64-slot tables. Throws InvalidDataException for a stored count outside 0 to 64.
        /// </summary>
        private void iReadDescriptorfromFile(Stream fs, int newGroupCnt)
        {
            BinaryReader reader = new BinaryReader(fs);
            idescriptor.Version = "";
            // Reads as many characters as the current version string holds, eight; iReadHeader
            // checks this version later.
            for (int i = 0; i < iversion.Length; i++)
            {
                idescriptor.Version += reader.ReadChar().ToString();
            }
            idescriptor.DataGroupCnt = reader.ReadInt32();
            if (idescriptor.DataGroupCnt < 0 || idescriptor.DataGroupCnt > iDescriptorGroupCount)
            {
                throw new InvalidDataException("Data group count out of range.");
            }
            idescriptor.GroupMap = reader.ReadInt64();
            idescriptor.units.Time = reader.ReadInt32();
            idescriptor.units.Accel = reader.ReadInt32();
            idescriptor.units.Force = reader.ReadInt32();
            idescriptor.units.Vel = reader.ReadInt32();
            idescriptor.units.Disp = reader.ReadInt32();
            idescriptor.units.Energy = reader.ReadInt32();
            idescriptor.units.Mass = reader.ReadInt32();
            idescriptor.units.Tempr = reader.ReadInt32();
            idescriptor.units.Humid = reader.ReadInt32();
            if (newGroupCnt > idescriptor.DataGroupCnt)
            {
                idescriptor.DataGroupCnt = newGroupCnt;
            }
            // The table is rebuilt empty; ReadDatafromFile allocates each group it reads.
            Group = new DataGroup[idescriptor.DataGroupCnt];
            idescriptor.GroupCode = new int[idescriptor.DataGroupCnt];
            idescriptor.GroupOffset = new long[idescriptor.DataGroupCnt];
            dGroupMap = 0L;
            for (int i = 0; i < idescriptor.DataGroupCnt; i++)
            {
                idescriptor.GroupCode[i] = reader.ReadInt32();
            }
            // Codes occupy 64 four-byte slots, so after reading DataGroupCnt of them the rest are
            // skipped and the offset table is read from its start. Example: 17 groups skip 47 * 4
            // = 188 bytes.
            long skip = (iDescriptorGroupCount - idescriptor.DataGroupCnt) * 4;
            fs.Seek(skip, SeekOrigin.Current);
            // Offsets are absolute stream positions of each group header; zero means the group has
            // none.
            for (int i = 0; i < idescriptor.DataGroupCnt; i++)
            {
                idescriptor.GroupOffset[i] = reader.ReadInt64();
            }
            for (int i = 0; i < idescriptor.DataGroupCnt; i++)
            {
                if (IsGroupOn(i) == 1L)
                {
                    dimData(i, i, false);
                }
            }
        }

        /// <summary>
        /// Reads one group header in the order WriteHeaderToFile writes it. The fourth integer is
        /// the slot WriteDataToFile fills with the number of blocks written, so it lands in
        /// DataBlockCnt. Headers of version 01.00.00 or 02.00.00 end after X1ref; later versions
        /// add three reserved integers, the channel capacity and its map words.
        /// </summary>
        private void iReadHeader(BinaryReader reader)
        {
            header.DataDescription = "";
            for (int i = 0; i < iHDescriptionLength; i++)
            {
                header.DataDescription += reader.ReadChar().ToString();
            }
            header.DataCHCnt = reader.ReadInt32();
            header.DataType = reader.ReadInt32();
            header.DataLength = reader.ReadInt32();
            header.DataBlockCnt = reader.ReadInt32();
            header.DataCHMap = reader.ReadInt32();
            header.YDomain = reader.ReadInt32();
            header.YType = reader.ReadInt32();
            header.XDomain = reader.ReadInt32();
            header.XType = reader.ReadInt32();
            header.XSpacingLogLin = reader.ReadInt32();
            header.XSpacing = reader.ReadSingle();
            header.iDimOnOff = reader.ReadInt64();
            header.Xref = reader.ReadDouble();
            header.X1SpacingLogLin = reader.ReadInt32();
            header.X1Spacing = reader.ReadSingle();
            header.X1ref = reader.ReadDouble();
            // A stored X1SpacingLogLin of 18504 makes the three X1 fields take the values 0, 1 and
            // 0.
            if (header.X1SpacingLogLin == 18504)
            {
                header.X1SpacingLogLin = 0;
                header.X1Spacing = 1f;
                header.X1ref = 0d;
            }
            if (idescriptor.Version != "01.00.00" && idescriptor.Version != "02.00.00")
            {
                header.reserved0 = reader.ReadInt32();
                header.reserved1 = reader.ReadInt32();
                header.reserved2 = reader.ReadInt32();
                header.iMaxCh = reader.ReadInt32();
                // Passing through MaxCH resizes the map only above 32 channels; otherwise the
                // existing array is reused for the word read next.
                MaxCH = header.iMaxCh;
                int mapCount = ChMapCnt(header.iMaxCh);
                // Example: iMaxCh 64 gives two map words, read for channels 0 to 31 and 32 to 63.
                for (int i = 0; i < mapCount; i++)
                {
                    header.iDataChMapExt[i] = reader.ReadUInt32();
                }
            }
        }

        /// <summary>
        /// Loads one group's samples from a native file into a group slot, which may differ from
        /// the one it came from. It reads the stored header into the template, optionally widens
        /// the channel count or shifts channels up by one, allocates the target with dimData, then
        /// reads samples. A negative blockOffset reads every block in multi-block mode; otherwise
        /// only that block, into single-block arrays. Returns 3 for bad indices, 4 with no stored
        /// offset, 5 for a header without blocks or with impossible sizes, 2 for a block past the
        /// count.
        /// </summary>
        private long iReadDatafromFile(Stream fs, int groupIndexFrom, int blockOffset, int groupIndexTo, int newChCnt, int chShift)
        {
            if (groupIndexTo < 0 || groupIndexTo > idescriptor.DataGroupCnt - 1)
            {
                return 3L;
            }
            if (groupIndexFrom < 0 || groupIndexFrom > idescriptor.DataGroupCnt - 1)
            {
                return 3L;
            }
            if (idescriptor.GroupOffset[groupIndexFrom] == 0L)
            {
                return 4L;
            }
            BinaryReader reader = new BinaryReader(fs);
            fs.Position = idescriptor.GroupOffset[groupIndexFrom];
            iReadHeader(reader);
            if (header.DataBlockCnt < 1)
            {
                return 5L;
            }
            // Each sample takes at least one byte, so a length-times-blocks product larger than
            // the file is rejected; the cast makes the multiply 64-bit so large values cannot
            // wrap.
            if (header.DataLength < 0 || header.DataCHCnt < 0 || (long)header.DataLength * header.DataBlockCnt > fs.Length)
            {
                return 5L;
            }
            // Samples start right after the fixed iHLength header, however many bytes iReadHeader
            // consumed.
            fs.Seek(idescriptor.GroupOffset[groupIndexFrom] + iHLength, SeekOrigin.Begin);
            // A larger channel count is accepted only up to the stored capacity; the extra
            // channels receive arrays only where the group reports them on.
            if (newChCnt > header.DataCHCnt && newChCnt <= header.iMaxCh)
            {
                header.DataCHCnt = newChCnt;
            }
            // Any positive chShift moves the map up by exactly one channel, unless the highest
            // channel is on, so the samples stored for the first on channel land in the next
            // channel up, and so on.
            if (chShift > 0)
            {
                shiftChL();
            }
            // Cleared before allocation; dimData then sets it from the group's map.
            header.iDimOnOff = 0L;
            if (blockOffset < 0)
            {
                dimData(groupIndexTo, groupIndexTo, true);
            }
            else
            {
                if (blockOffset >= header.DataBlockCnt)
                {
                    return 2L;
                }
                dimData(groupIndexTo, groupIndexTo, false);
            }
            DataGroup group = Group[groupIndexTo];
            // ALL-BLOCK layouts store their X once, ahead of all blocks: one vector per on channel
            // for XXXYYYALLBLOCK, one shared vector for XYYYALLBLOCK.
            if (group.Header.DataType == (int)DataType.XXXYYYALLBLOCK)
            {
                for (int ch = 0; ch < group.Header.DataCHCnt; ch++)
                {
                    if (IsChOn(groupIndexTo, ch) == 1L)
                    {
                        for (int i = 0; i < group.Header.DataLength; i++)
                        {
                            group.CH[ch].X.SetValue(ReadBack(reader, group.Header.XType), i);
                        }
                    }
                }
            }
            if (group.Header.DataType == (int)DataType.XYYYALLBLOCK)
            {
                for (int i = 0; i < group.Header.DataLength; i++)
                {
                    group.X.SetValue(ReadBack(reader, group.Header.XType), i);
                }
            }
            // Block order in the file: for each block, each on channel in turn stores its own X
            // for XYXY, the shared X just before the first on channel for XYYY, then its Y.
            if (blockOffset < 0)
            {
                iMultiple = 0;
                for (int block = 0; block < group.Header.DataBlockCnt; block++)
                {
                    bool sharedXRead = false;
                    for (int ch = 0; ch < group.Header.DataCHCnt; ch++)
                    {
                        if (IsChOn(groupIndexTo, ch) == 1L)
                        {
                            if (group.Header.DataType == (int)DataType.XYXY)
                            {
                                for (int i = 0; i < group.Header.DataLength; i++)
                                {
                                    group.CH[ch].X.SetValue(ReadBack(reader, group.Header.XType), i, block);
                                }
                            }
                            if (group.Header.DataType == (int)DataType.XYYY && !sharedXRead)
                            {
                                sharedXRead = true;
                                for (int i = 0; i < group.Header.DataLength; i++)
                                {
                                    group.X.SetValue(ReadBack(reader, group.Header.XType), i, block);
                                }
                            }
                            for (int i = 0; i < group.Header.DataLength; i++)
                            {
                                group.CH[ch].Y.SetValue(ReadBack(reader, group.Header.YType), i, block);
                            }
                        }
                    }
                }
            }
            else
            {
                // To read only block blockOffset, the earlier blocks are skipped by size. Example
                // taking ChOnCount as 3, DataLength 100, 4-byte values and blockOffset 2: Y-only
                // layouts skip 3*100*4*2 = 2400 bytes, XYXY skips 3*100*(4+4)*2 = 4800, XYYY skips
                // 100*(4+3*4)*2 = 3200. ALL-BLOCK layouts use the Y-only size, since their X was
                // already read above.
                int xBytes = igetByte(group.Header.XType);
                int yBytes = igetByte(group.Header.YType);
                long skip = group.ChOnCount * group.Header.DataLength * yBytes * blockOffset;
                if (group.Header.DataType == (int)DataType.XYXY)
                {
                    skip = group.ChOnCount * group.Header.DataLength * (xBytes + yBytes) * blockOffset;
                }
                if (group.Header.DataType == (int)DataType.XYYY)
                {
                    skip = group.Header.DataLength * (xBytes + group.ChOnCount * yBytes) * blockOffset;
                }
                fs.Seek(skip, SeekOrigin.Current);
                bool sharedXRead = false;
                for (int ch = 0; ch < group.Header.DataCHCnt; ch++)
                {
                    if (IsChOn(groupIndexTo, ch) == 1L)
                    {
                        if (group.Header.DataType == (int)DataType.XYXY)
                        {
                            for (int i = 0; i < group.Header.DataLength; i++)
                            {
                                group.CH[ch].X.SetValue(ReadBack(reader, group.Header.XType), i);
                            }
                        }
                        if (group.Header.DataType == (int)DataType.XYYY && !sharedXRead)
                        {
                            for (int i = 0; i < group.Header.DataLength; i++)
                            {
                                group.X.SetValue(ReadBack(reader, group.Header.XType), i);
                            }
                            sharedXRead = true;
                        }
                        for (int i = 0; i < group.Header.DataLength; i++)
                        {
                            group.CH[ch].Y.SetValue(ReadBack(reader, group.Header.YType), i);
                        }
                    }
                }
            }
            return 0L;
        }

        /// <summary>
        /// Reads the descriptor at the stream's current position, keeping the stored group count.
        /// </summary>
        public void ReadDescriptorfromFile(Stream fs)
        {
            iReadDescriptorfromFile(fs, 0);
        }

        /// <summary>
        /// Reads the descriptor and raises the group count to newGroupCnt when that is larger than
        /// the stored count.
        /// </summary>
        public void ReadDescriptorfromFile(Stream fs, int newGroupCnt)
        {
            iReadDescriptorfromFile(fs, newGroupCnt);
        }

        /// <summary>
        /// Loads a group's stored header into the template without touching any group, so it can be
        /// inspected before allocation. Returns 3 for an index out of range and 1 when the group
        /// has no stored offset.
        /// </summary>
        public long ReadHeaderfromFile(Stream fs, int groupIndex)
        {
            if (groupIndex < 0 || groupIndex > idescriptor.DataGroupCnt - 1)
            {
                return 3L;
            }
            if (idescriptor.GroupOffset[groupIndex] > 0L)
            {
                BinaryReader reader = new BinaryReader(fs);
                fs.Position = idescriptor.GroupOffset[groupIndex];
                iReadHeader(reader);
                return 0L;
            }
            return 1L;
        }

        /// <summary>
        /// Reads from groupIndexFrom into groupIndexTo with no channel changes.
        /// </summary>
        public long ReadDatafromFile(Stream fs, int groupIndexFrom, int blockOffset, int groupIndexTo)
        {
            return iReadDatafromFile(fs, groupIndexFrom, blockOffset, groupIndexTo, 0, 0);
        }

        /// <summary>
        /// Full form that can also widen the channel count to newChCnt and, for a positive chShift,
        /// move channels up by one.
        /// </summary>
        public long ReadDatafromFile(Stream fs, int groupIndexFrom, int blockOffset, int groupIndexTo, int newChCnt, int chShift)
        {
            return iReadDatafromFile(fs, groupIndexFrom, blockOffset, groupIndexTo, newChCnt, chShift);
        }

        /// <summary>
        /// Reads a group back into the same slot it came from.
        /// </summary>
        public long ReadDatafromFile(Stream fs, int groupIndex, int blockOffset)
        {
            return iReadDatafromFile(fs, groupIndex, blockOffset, groupIndex, 0, 0);
        }

        /// <summary>
        /// Writes the descriptor at the stream's current position and records where the group map
        /// and offset table lie, so each header written later can fill them in. The group map goes
        /// out as zero and the offsets as their current values; the code and offset tables are
        /// padded to 64 slots, then filler pads the block. Resetting iGroup lets the first header
        /// for any group proceed.
        /// </summary>
        public void WriteDescriptorToFile(Stream fs)
        {
            string reserved = new string('G', iGreservedLength);
            BinaryWriter writer = new BinaryWriter(fs);
            writer.Write(iversion.ToCharArray());
            writer.Write(idescriptor.DataGroupCnt);
            iGroupMapP = fs.Position;
            writer.Write(0L);
            writer.Write(idescriptor.units.Time);
            writer.Write(idescriptor.units.Accel);
            writer.Write(idescriptor.units.Force);
            writer.Write(idescriptor.units.Vel);
            writer.Write(idescriptor.units.Disp);
            writer.Write(idescriptor.units.Energy);
            writer.Write(idescriptor.units.Mass);
            writer.Write(idescriptor.units.Tempr);
            writer.Write(idescriptor.units.Humid);
            for (int i = 0; i < idescriptor.DataGroupCnt; i++)
            {
                writer.Write(idescriptor.GroupCode[i]);
            }
            for (int i = idescriptor.DataGroupCnt; i < iDescriptorGroupCount; i++)
            {
                writer.Write(0);
            }
            iGroupOffsetP = fs.Position;
            for (int i = 0; i < idescriptor.DataGroupCnt; i++)
            {
                writer.Write(idescriptor.GroupOffset[i]);
            }
            for (int i = idescriptor.DataGroupCnt; i < iDescriptorGroupCount; i++)
            {
                writer.Write(0L);
            }
            writer.Write(reserved.ToCharArray());
            iGroup = -1;
        }

        /// <summary>
        /// Appends a group's header at the end of the stream, then writes its offset into the
        /// descriptor's table and its bit into the group map. The block-count slot goes out as 0
        /// and its position is kept for WriteDataToFile. Returns 3 for an index out of range, 1 for
        /// an unallocated group, 2 when this group's header was the last written, else 0. Must
        /// follow WriteDescriptorToFile on the same stream.
        /// </summary>
        public long WriteHeaderToFile(Stream fs, int groupIndex)
        {
            if (groupIndex < 0 || groupIndex > idescriptor.DataGroupCnt - 1)
            {
                return 3L;
            }
            if (IsGroupOn(groupIndex) == 1L)
            {
                if (iGroup == groupIndex)
                {
                    return 2L;
                }
                iGroup = groupIndex;
            }
            else
            {
                return 1L;
            }
            BinaryWriter writer = new BinaryWriter(fs);
            long groupOffset = fs.Seek(0L, SeekOrigin.End);
            iMultiple = 0;
            DataGroup group = Group[groupIndex];
            // Field order must match iReadHeader, where the slot written from iMultiple is read as
            // DataBlockCnt. The reader skips exactly iHLength bytes past the group offset, so the
            // bytes written here, spare included, must add up to iHLength.
            writer.Write(group.Header.DataDescription.ToCharArray());
            writer.Write(group.Header.DataCHCnt);
            writer.Write(group.Header.DataType);
            writer.Write(group.Header.DataLength);
            iCurrentMultipleP = fs.Position;
            writer.Write(iMultiple);
            writer.Write(group.Header.DataCHMap);
            writer.Write(group.Header.YDomain);
            writer.Write(group.Header.YType);
            writer.Write(group.Header.XDomain);
            writer.Write(group.Header.XType);
            writer.Write(group.Header.XSpacingLogLin);
            writer.Write((float)group.Header.XSpacing);
            writer.Write(group.Header.iDimOnOff);
            writer.Write((double)group.Header.Xref);
            writer.Write(group.Header.X1SpacingLogLin);
            writer.Write((float)group.Header.X1Spacing);
            writer.Write((double)group.Header.X1ref);
            writer.Write(group.Header.reserved0);
            writer.Write(group.Header.reserved1);
            writer.Write(group.Header.reserved2);
            writer.Write(group.Header.iMaxCh);
            foreach (uint map in group.Header.iDataChMapExt)
            {
                writer.Write(map);
            }
            writer.Write(group.Header.spare);
            // Example: group 3's offset goes at iGroupOffsetP + 24. The stream is left inside the
            // descriptor, so later writers seek back to the end.
            fs.Position = iGroupOffsetP + groupIndex * 8;
            idescriptor.GroupOffset[groupIndex] = groupOffset;
            writer.Write(idescriptor.GroupOffset[groupIndex]);
            iGroupMap = iSetBitOn(iGroupMap, groupIndex);
            fs.Position = iGroupMapP;
            writer.Write(iGroupMap);
            return 0L;
        }

        /// <summary>
        /// Appends a group's samples in the layout iReadDatafromFile expects. The first call for a
        /// group writes its header; later calls for the same group find the header refused and
        /// append more blocks under it, each raising the stored block count. Single-block groups
        /// add one block per call; multi-block groups write every block for a negative blockOffset
        /// or only that block otherwise. Returns 3 or 4 for a bad or unallocated group, and 2 when
        /// a single-block array's length differs from DataLength, after the header has been
        /// appended.
        /// </summary>
        public long WriteDataToFile(Stream fs, int groupIndex, int blockOffset)
        {
            if (groupIndex < 0 || groupIndex > idescriptor.DataGroupCnt - 1)
            {
                return 3L;
            }
            if (IsGroupOn(groupIndex) != 1L)
            {
                return 4L;
            }
            // Its return value is not checked: a 2 here only means this group's header is already
            // in place.
            WriteHeaderToFile(fs, groupIndex);
            DataGroup group = Group[groupIndex];
            if (!group.MultiBlockOperation && iGroup == groupIndex)
            {
                for (int ch = 0; ch < group.Header.DataCHCnt; ch++)
                {
                    if (IsChOn(groupIndex, ch) == 1L)
                    {
                        if (group.Header.DataType == (int)DataType.XYXY || group.Header.DataType == (int)DataType.XXXYYYALLBLOCK)
                        {
                            if (group.CH[ch].X.Length != group.Header.DataLength)
                            {
                                return 2L;
                            }
                        }
                        if (group.Header.DataType == (int)DataType.XYYY || group.Header.DataType == (int)DataType.XYYYALLBLOCK)
                        {
                            if (group.X.Length != group.Header.DataLength)
                            {
                                return 2L;
                            }
                        }
                        if (group.CH[ch].Y.Length != group.Header.DataLength)
                        {
                            return 2L;
                        }
                    }
                }
            }
            bool sharedXWritten = false;
            BinaryWriter writer = new BinaryWriter(fs);
            fs.Seek(0L, SeekOrigin.End);
            // ALL-BLOCK X data go out once, before the first block under this header, which
            // iMultiple == 0 marks.
            if (group.Header.DataType == (int)DataType.XXXYYYALLBLOCK && iMultiple == 0)
            {
                for (int ch = 0; ch < group.Header.DataCHCnt; ch++)
                {
                    if (IsChOn(groupIndex, ch) == 1L)
                    {
                        for (int i = 0; i < group.Header.DataLength; i++)
                        {
                            ValWriteTo(writer, group.CH[ch].X.GetValue(i), group.Header.XType);
                        }
                    }
                }
            }
            if (group.Header.DataType == (int)DataType.XYYYALLBLOCK && iMultiple == 0)
            {
                for (int i = 0; i < group.Header.DataLength; i++)
                {
                    ValWriteTo(writer, group.X.GetValue(i), group.Header.XType);
                }
            }
            if (group.MultiBlockOperation)
            {
                int firstBlock;
                int lastBlock;
                if (blockOffset < 0)
                {
                    firstBlock = 0;
                    lastBlock = group.Header.DataBlockCnt - 1;
                }
                else
                {
                    firstBlock = blockOffset;
                    lastBlock = blockOffset;
                }
                // Each block follows the reader's per-channel order: XYXY channel X, the shared
                // XYYY X once before the first on channel, then Y.
                for (int block = firstBlock; block <= lastBlock; block++)
                {
                    sharedXWritten = false;
                    for (int ch = 0; ch < group.Header.DataCHCnt; ch++)
                    {
                        if (IsChOn(groupIndex, ch) == 1L)
                        {
                            if (group.Header.DataType == (int)DataType.XYXY)
                            {
                                for (int i = 0; i < group.Header.DataLength; i++)
                                {
                                    ValWriteTo(writer, group.CH[ch].X.GetValue(i, block), group.Header.XType);
                                }
                            }
                            if (group.Header.DataType == (int)DataType.XYYY && !sharedXWritten)
                            {
                                for (int i = 0; i < group.Header.DataLength; i++)
                                {
                                    ValWriteTo(writer, group.X.GetValue(i, block), group.Header.XType);
                                }
                                sharedXWritten = true;
                            }
                            for (int i = 0; i < group.Header.DataLength; i++)
                            {
                                ValWriteTo(writer, group.CH[ch].Y.GetValue(i, block), group.Header.YType);
                            }
                        }
                    }
                    // Counting per block keeps the header's block count equal to what has been
                    // appended across calls.
                    iMultiple++;
                }
                // The count is rewritten in the header after every call, so the stored value
                // matches the blocks appended so far.
                fs.Position = iCurrentMultipleP;
                writer.Write(iMultiple);
            }
            else if (iGroup == groupIndex)
            {
                for (int ch = 0; ch < group.Header.DataCHCnt; ch++)
                {
                    if (IsChOn(groupIndex, ch) == 1L)
                    {
                        if (group.Header.DataType == (int)DataType.XYXY)
                        {
                            for (int i = 0; i < group.Header.DataLength; i++)
                            {
                                ValWriteTo(writer, group.CH[ch].X.GetValue(i), group.Header.XType);
                            }
                        }
                        if (group.Header.DataType == (int)DataType.XYYY && !sharedXWritten)
                        {
                            for (int i = 0; i < group.Header.DataLength; i++)
                            {
                                ValWriteTo(writer, group.X.GetValue(i), group.Header.XType);
                            }
                            sharedXWritten = true;
                        }
                        for (int i = 0; i < group.Header.DataLength; i++)
                        {
                            ValWriteTo(writer, group.CH[ch].Y.GetValue(i), group.Header.YType);
                        }
                    }
                }
                iMultiple++;
                fs.Position = iCurrentMultipleP;
                writer.Write(iMultiple);
            }
            else
            {
                return 1L;
            }
            return 0L;
        }

        /// <summary>
        /// Largest Y of one channel, or of every allocated channel when chIndex is negative, over
        /// the whole first dimension; block 0 is used for multi-block arrays.
        /// </summary>
        public float MaxY(int groupIndex, int chIndex)
        {
            int sampleIndex = 0;
            return MaxMinY(groupIndex, chIndex, 0, 1, ref sampleIndex);
        }

        /// <summary>
        /// blockOffset picks the block column of multi-block arrays and is ignored for single-block
        /// ones.
        /// </summary>
        public float MaxY(int groupIndex, int chIndex, int blockOffset)
        {
            int sampleIndex = 0;
            return MaxMinY(groupIndex, chIndex, blockOffset, 1, ref sampleIndex);
        }

        /// <summary>
        /// Also returns the sample index of the maximum; with a negative chIndex the index does not
        /// tell which channel held it.
        /// </summary>
        public float MaxY(int groupIndex, int chIndex, int blockOffset, out int maxIndex)
        {
            int sampleIndex = 0;
            float value = MaxMinY(groupIndex, chIndex, blockOffset, 1, ref sampleIndex);
            maxIndex = sampleIndex;
            return value;
        }

        /// <summary>
        /// Limits the scan to samples Bndx to Endx, with the bound rules of the range form of
        /// MaxMinY.
        /// </summary>
        public float MaxY(int groupIndex, int chIndex, int blockOffset, out int maxIndex, int Bndx, int Endx)
        {
            int sampleIndex = 0;
            float value = MaxMinY(groupIndex, chIndex, blockOffset, 1, ref sampleIndex, Bndx, Endx);
            maxIndex = sampleIndex;
            return value;
        }

        /// <summary>
        /// Smallest Y over all samples, with the same channel and block rules as MaxY.
        /// </summary>
        public float MinY(int groupIndex, int chIndex)
        {
            int sampleIndex = 0;
            return MaxMinY(groupIndex, chIndex, 0, 0, ref sampleIndex);
        }

        public float MinY(int groupIndex, int chIndex, int blockOffset)
        {
            int sampleIndex = 0;
            return MaxMinY(groupIndex, chIndex, blockOffset, 0, ref sampleIndex);
        }

        public float MinY(int groupIndex, int chIndex, int blockOffset, out int minIndex)
        {
            int sampleIndex = 0;
            float value = MaxMinY(groupIndex, chIndex, blockOffset, 0, ref sampleIndex);
            minIndex = sampleIndex;
            return value;
        }

        /// <summary>
        /// Largest X; for Y-only groups it is computed from Xref, XSpacing and DataLength instead
        /// of read from an array.
        /// </summary>
        public float MaxX(int groupIndex, int chIndex)
        {
            int sampleIndex = 0;
            return MaxMinX(groupIndex, chIndex, 0, 1, ref sampleIndex);
        }

        public float MaxX(int groupIndex, int chIndex, int blockOffset)
        {
            int sampleIndex = 0;
            return MaxMinX(groupIndex, chIndex, blockOffset, 1, ref sampleIndex);
        }

        public float MaxX(int groupIndex, int chIndex, int blockOffset, out int maxIndex)
        {
            int sampleIndex = 0;
            float value = MaxMinX(groupIndex, chIndex, blockOffset, 1, ref sampleIndex);
            maxIndex = sampleIndex;
            return value;
        }

        /// <summary>
        /// Smallest X; Xref for Y-only groups.
        /// </summary>
        public float MinX(int groupIndex, int chIndex)
        {
            int sampleIndex = 0;
            return MaxMinX(groupIndex, chIndex, 0, 0, ref sampleIndex);
        }

        public float MinX(int groupIndex, int chIndex, int blockOffset)
        {
            int sampleIndex = 0;
            return MaxMinX(groupIndex, chIndex, blockOffset, 0, ref sampleIndex);
        }

        public float MinX(int groupIndex, int chIndex, int blockOffset, out int minIndex)
        {
            int sampleIndex = 0;
            float value = MaxMinX(groupIndex, chIndex, blockOffset, 0, ref sampleIndex);
            minIndex = sampleIndex;
            return value;
        }

        /// <summary>
        /// Range-limited scan behind the six-argument MaxY. yFlag 0 selects the minimum, anything
        /// else the maximum. With a negative chIndex every non-null channel is scanned and the
        /// extremes carry across channels. If no channel is scanned, the result is negative
        /// infinity for a maximum or positive infinity for a minimum, with index 0.
        /// </summary>
        private float MaxMinY(int groupIndex, int chIndex, int blockOffset, int yFlag, ref int sampleIndex, int Bndx, int Endx)
        {
            float maxValue = float.NegativeInfinity;
            float minValue = float.PositiveInfinity;
            int maxIndex = 0;
            int minIndex = 0;
            bool started = false;
            if (Bndx > Endx)
            {
                int swap = Bndx;
                Bndx = Endx;
                Endx = swap;
            }
            if (chIndex < 0)
            {
                foreach (DataCH channel in Group[groupIndex].CH)
                {
                    if (channel != null)
                    {
                        int lower = channel.Y.GetLowerBound(0);
                        int upper = channel.Y.GetUpperBound(0);
                        // Out-of-range bounds fall back to the whole array: a start at or below
                        // the lower bound becomes the lower bound, and an end at or below it or
                        // past the upper becomes the upper. Example on 100 samples: Bndx 5, Endx
                        // 500 scans 5 to 99; Bndx 10, Endx 0 is swapped to 0 and 10 and scans
                        // that. Bounds changed here stay changed for the next channel.
                        if (Bndx <= lower || Bndx > upper)
                        {
                            Bndx = lower;
                        }
                        if (Endx <= lower || Endx > upper)
                        {
                            Endx = upper;
                        }
                        // The first scanned channel seeds both extremes with its sample at Bndx,
                        // so the strict comparisons in MaxMin keep the earliest sample on ties.
                        if (!started)
                        {
                            maxValue = Vcasting(channel.Y, Bndx, blockOffset, Group[groupIndex].Header.YType);
                            minValue = maxValue;
                            maxIndex = Bndx;
                            minIndex = Bndx;
                            started = true;
                        }
                        MaxMin(channel.Y, blockOffset, ref maxValue, ref minValue, Bndx, Endx, Group[groupIndex].Header.YType, ref maxIndex, ref minIndex);
                    }
                }
            }
            else if (Group[groupIndex].CH[chIndex] != null)
            {
                Array values = Group[groupIndex].CH[chIndex].Y;
                int lower = values.GetLowerBound(0);
                int upper = values.GetUpperBound(0);
                if (Bndx <= lower || Bndx > upper)
                {
                    Bndx = lower;
                }
                if (Endx <= lower || Endx > upper)
                {
                    Endx = upper;
                }
                maxValue = Vcasting(values, Bndx, blockOffset, Group[groupIndex].Header.YType);
                minValue = maxValue;
                maxIndex = Bndx;
                minIndex = Bndx;
                MaxMin(values, blockOffset, ref maxValue, ref minValue, Bndx, Endx, Group[groupIndex].Header.YType, ref maxIndex, ref minIndex);
            }
            if (yFlag == 0)
            {
                sampleIndex = minIndex;
                return minValue;
            }
            sampleIndex = maxIndex;
            return maxValue;
        }

        /// <summary>
        /// Whole-array scan behind the shorter MaxY and MinY forms, with the same flag, channel and
        /// empty-result rules as the range form.
        /// </summary>
        private float MaxMinY(int groupIndex, int chIndex, int blockOffset, int yFlag, ref int sampleIndex)
        {
            float maxValue = float.NegativeInfinity;
            float minValue = float.PositiveInfinity;
            int maxIndex = 0;
            int minIndex = 0;
            bool started = false;
            if (chIndex < 0)
            {
                foreach (DataCH channel in Group[groupIndex].CH)
                {
                    if (channel != null)
                    {
                        int lower = channel.Y.GetLowerBound(0);
                        int upper = channel.Y.GetUpperBound(0);
                        if (!started)
                        {
                            maxValue = Vcasting(channel.Y, lower, blockOffset, Group[groupIndex].Header.YType);
                            minValue = maxValue;
                            started = true;
                        }
                        MaxMin(channel.Y, blockOffset, ref maxValue, ref minValue, lower, upper, Group[groupIndex].Header.YType, ref maxIndex, ref minIndex);
                    }
                }
            }
            else if (Group[groupIndex].CH[chIndex] != null)
            {
                Array values = Group[groupIndex].CH[chIndex].Y;
                int lower = values.GetLowerBound(0);
                int upper = values.GetUpperBound(0);
                maxValue = Vcasting(values, lower, blockOffset, Group[groupIndex].Header.YType);
                minValue = maxValue;
                MaxMin(values, blockOffset, ref maxValue, ref minValue, lower, upper, Group[groupIndex].Header.YType, ref maxIndex, ref minIndex);
            }
            if (yFlag == 0)
            {
                sampleIndex = minIndex;
                return minValue;
            }
            sampleIndex = maxIndex;
            return maxValue;
        }

        /// <summary>
        /// X counterpart of the whole-array MaxMinY. Y-only groups have no X arrays, so the range
        /// is derived: minimum Xref at index 0, maximum Xref + XSpacing * (DataLength - 1) at the
        /// last index. Example: Xref 0, XSpacing 0.5 and 101 samples give a maximum of 50 at index
        /// 100.
        /// </summary>
        private float MaxMinX(int groupIndex, int chIndex, int blockOffset, int xFlag, ref int sampleIndex)
        {
            float maxValue = float.NegativeInfinity;
            float minValue = float.PositiveInfinity;
            int maxIndex = 0;
            int minIndex = 0;
            bool started = false;
            if (Group[groupIndex].Header.DataType == (int)DataType.YONLY)
            {
                if (xFlag == 0)
                {
                    sampleIndex = 0;
                    return (float)Group[groupIndex].Header.Xref;
                }
                sampleIndex = Group[groupIndex].Header.DataLength - 1;
                return (float)(Group[groupIndex].Header.XSpacing * (Group[groupIndex].Header.DataLength - 1)) + (float)Group[groupIndex].Header.Xref;
            }
            // In XYYY layouts every channel's X is the shared group array, so scanning all
            // channels repeats the same values.
            if (chIndex < 0)
            {
                foreach (DataCH channel in Group[groupIndex].CH)
                {
                    if (channel != null)
                    {
                        int lower = channel.X.GetLowerBound(0);
                        int upper = channel.X.GetUpperBound(0);
                        if (!started)
                        {
                            maxValue = Vcasting(channel.X, lower, blockOffset, Group[groupIndex].Header.XType);
                            minValue = maxValue;
                            started = true;
                        }
                        MaxMin(channel.X, blockOffset, ref maxValue, ref minValue, lower, upper, Group[groupIndex].Header.XType, ref maxIndex, ref minIndex);
                    }
                }
            }
            else if (Group[groupIndex].CH[chIndex] != null)
            {
                Array values = Group[groupIndex].CH[chIndex].X;
                int lower = values.GetLowerBound(0);
                int upper = values.GetUpperBound(0);
                maxValue = Vcasting(values, lower, blockOffset, Group[groupIndex].Header.XType);
                minValue = maxValue;
                MaxMin(values, blockOffset, ref maxValue, ref minValue, lower, upper, Group[groupIndex].Header.XType, ref maxIndex, ref minIndex);
            }
            if (xFlag == 0)
            {
                sampleIndex = minIndex;
                return minValue;
            }
            sampleIndex = maxIndex;
            return maxValue;
        }

        /// <summary>
        /// Updates running extremes in place over samples Bndx to Endx of one block column, after
        /// ordering the bounds and clamping them into the array. Comparisons are strict, so the
        /// first occurrence of an extreme keeps its index; indices are sample positions in the
        /// array.
        /// </summary>
        private void MaxMin(Array arr, int blockOffset, ref float arrMax, ref float arrMin, int Bndx, int Endx, int valueType, ref int maxIndex, ref int minIndex)
        {
            int upper = arr.GetUpperBound(0);
            int lower = arr.GetLowerBound(0);
            if (Bndx > Endx)
            {
                int swap = Bndx;
                Bndx = Endx;
                Endx = swap;
            }
            if (Bndx < lower)
            {
                Bndx = lower;
            }
            if (Endx > upper)
            {
                Endx = upper;
            }
            for (int i = Bndx; i <= Endx; i++)
            {
                float value = Vcasting(arr, i, blockOffset, valueType);
                if (value > arrMax)
                {
                    arrMax = value;
                    maxIndex = i;
                }
                if (value < arrMin)
                {
                    arrMin = value;
                    minIndex = i;
                }
            }
        }

        /// <summary>
        /// Bytes per stored sample for a ValueType code, matching what ReadBack reads and
        /// ValWriteTo writes; dates take eight because they are stored as OLE Automation doubles,
        /// and unknown codes take four like the single-precision default.
        /// </summary>
        private int igetByte(int type)
        {
            switch (type)
            {
                case (int)ValueType.SINGLE:
                    return 4;
                case (int)ValueType.DOUBLE:
                    return 8;
                case (int)ValueType.BYTE:
                    return 1;
                case (int)ValueType.INT16:
                    return 2;
                case (int)ValueType.INT32:
                    return 4;
                case (int)ValueType.INT64:
                    return 8;
                case (int)ValueType.UINT16:
                    return 2;
                case (int)ValueType.UINT32:
                    return 4;
                case (int)ValueType.UINT64:
                    return 8;
                case (int)ValueType.DATE:
                    return 8;
                default:
                    return 4;
            }
        }

        /// <summary>
        /// Reads one element and widens it to float; index2 is the block column and is used only
        /// for rank-2 arrays. The element is unboxed as the type the code names, so the array's
        /// element type must match the header's type code exactly or an InvalidCastException
        /// follows. Large 64-bit integers and doubles lose precision as floats.
        /// </summary>
        private float Vcasting(Array arr, int index1, int index2, int valueType)
        {
            object value = arr.Rank == 2 ? arr.GetValue(index1, index2) : arr.GetValue(index1);
            switch (valueType)
            {
                case (int)ValueType.BYTE:
                    return (byte)value;
                case (int)ValueType.DATE:
                    return (float)((DateTime)value).ToOADate();
                case (int)ValueType.DOUBLE:
                    return (float)(double)value;
                case (int)ValueType.INT16:
                    return (short)value;
                case (int)ValueType.INT32:
                    return (int)value;
                case (int)ValueType.INT64:
                    return (long)value;
                case (int)ValueType.UINT16:
                    return (ushort)value;
                case (int)ValueType.UINT32:
                    return (uint)value;
                case (int)ValueType.UINT64:
                    return (ulong)value;
                default:
                    return (float)value;
            }
        }

        /// <summary>
        /// Fully qualified type names that Type.GetType resolves for iCreateArray; unknown codes
        /// fall back to single precision, as in ReadBack and ValWriteTo.
        /// </summary>
        private string VTypeString(int VType)
        {
            switch (VType)
            {
                case (int)ValueType.SINGLE:
                    return "System.Single";
                case (int)ValueType.DOUBLE:
                    return "System.Double";
                case (int)ValueType.BYTE:
                    return "System.Byte";
                case (int)ValueType.INT16:
                    return "System.Int16";
                case (int)ValueType.INT32:
                    return "System.Int32";
                case (int)ValueType.INT64:
                    return "System.Int64";
                case (int)ValueType.UINT16:
                    return "System.UInt16";
                case (int)ValueType.UINT32:
                    return "System.UInt32";
                case (int)ValueType.UINT64:
                    return "System.UInt64";
                case (int)ValueType.DATE:
                    return "System.DateTime";
                default:
                    return "System.Single";
            }
        }

        /// <summary>
        /// Reads one sample of the coded type and boxes it, so SetValue can store it into an array
        /// of the matching element type; dates come from OLE Automation doubles.
        /// </summary>
        private object ReadBack(BinaryReader r, int VType)
        {
            switch (VType)
            {
                case (int)ValueType.SINGLE:
                    return r.ReadSingle();
                case (int)ValueType.DOUBLE:
                    return r.ReadDouble();
                case (int)ValueType.BYTE:
                    return r.ReadByte();
                case (int)ValueType.INT16:
                    return r.ReadInt16();
                case (int)ValueType.INT32:
                    return r.ReadInt32();
                case (int)ValueType.INT64:
                    return r.ReadInt64();
                case (int)ValueType.UINT16:
                    return r.ReadUInt16();
                case (int)ValueType.UINT32:
                    return r.ReadUInt32();
                case (int)ValueType.UINT64:
                    return r.ReadUInt64();
                case (int)ValueType.DATE:
                    return DateTime.FromOADate(r.ReadDouble());
                default:
                    return r.ReadSingle();
            }
        }

        /// <summary>
        /// Writes one boxed sample as the coded type. The unbox needs the boxed value to be exactly
        /// that type, which holds for arrays made by iCreateArray from the same header code.
        /// </summary>
        private void ValWriteTo(BinaryWriter w, object val, int VType)
        {
            switch (VType)
            {
                case (int)ValueType.SINGLE:
                    w.Write((float)val);
                    return;
                case (int)ValueType.DOUBLE:
                    w.Write((double)val);
                    return;
                case (int)ValueType.BYTE:
                    w.Write((byte)val);
                    return;
                case (int)ValueType.INT16:
                    w.Write((short)val);
                    return;
                case (int)ValueType.INT32:
                    w.Write((int)val);
                    return;
                case (int)ValueType.INT64:
                    w.Write((long)val);
                    return;
                case (int)ValueType.UINT16:
                    w.Write((ushort)val);
                    return;
                case (int)ValueType.UINT32:
                    w.Write((uint)val);
                    return;
                case (int)ValueType.UINT64:
                    w.Write((ulong)val);
                    return;
                case (int)ValueType.DATE:
                    w.Write(((DateTime)val).ToOADate());
                    return;
                default:
                    w.Write((float)val);
                    return;
            }
        }

        /// <summary>
        /// True for arrays of rank 1 to 3 whose element type is one of the supported value types.
        /// </summary>
        private static bool iIsConvertible(Array data)
        {
            // The full-name test also rejects a rank-1 array with a nonzero lower bound, whose
            // type name ends in [*] rather than [].
            Type elementType = data.GetType().GetElementType();
            if (Array.IndexOf(iConvertibleTypes, elementType) < 0)
            {
                return false;
            }
            string suffix;
            switch (data.Rank)
            {
                case 1:
                    suffix = "[]";
                    break;
                case 2:
                    suffix = "[,]";
                    break;
                case 3:
                    suffix = "[,,]";
                    break;
                default:
                    return false;
            }
            return data.GetType().FullName == elementType.FullName + suffix;
        }

        /// <summary>
        /// Reads from an array of rank 1, 2 or 3, ignoring the indices its rank does not use.
        /// </summary>
        private static object iGetElement(Array data, int index, int block, int dim2)
        {
            switch (data.Rank)
            {
                case 1:
                    return data.GetValue(index);
                case 2:
                    return data.GetValue(index, block);
                default:
                    return data.GetValue(index, block, dim2);
            }
        }

        /// <summary>
        /// Widens a boxed sample of any accepted element type to float; single precision takes the
        /// default branch, and dates become OLE Automation values.
        /// </summary>
        private static float iToFloat(object value)
        {
            switch (Type.GetTypeCode(value.GetType()))
            {
                case TypeCode.Int32:
                    return (int)value;
                case TypeCode.Byte:
                    return (byte)value;
                case TypeCode.DateTime:
                    return (float)((DateTime)value).ToOADate();
                case TypeCode.Double:
                    return (float)(double)value;
                case TypeCode.Int16:
                    return (short)value;
                case TypeCode.Int64:
                    return (long)value;
                case TypeCode.UInt16:
                    return (ushort)value;
                case TypeCode.UInt32:
                    return (uint)value;
                case TypeCode.UInt64:
                    return (ulong)value;
                default:
                    return (float)value;
            }
        }

        /// <summary>
        /// Same conversions as iToFloat but to double; single values pass through a float unbox.
        /// </summary>
        private static double iToDouble(object value)
        {
            switch (Type.GetTypeCode(value.GetType()))
            {
                case TypeCode.Int32:
                    return (int)value;
                case TypeCode.Byte:
                    return (byte)value;
                case TypeCode.DateTime:
                    return ((DateTime)value).ToOADate();
                case TypeCode.Double:
                    return (double)value;
                case TypeCode.Int16:
                    return (short)value;
                case TypeCode.Int64:
                    return (long)value;
                case TypeCode.UInt16:
                    return (ushort)value;
                case TypeCode.UInt32:
                    return (uint)value;
                case TypeCode.UInt64:
                    return (ulong)value;
                default:
                    return (float)value;
            }
        }

        /// <summary>
        /// Fills OutData with InData elements starting at Bndx along the first dimension, at column
        /// block and third index dim2 where the rank uses them. InData must hold at least Bndx plus
        /// OutData's length elements. An unsupported array type leaves OutData unchanged, so
        /// freshly allocated outputs stay all zero.
        /// </summary>
        private void ArrToFloat(Array InData, int Bndx, int block, int dim2, float[] OutData)
        {
            int count = OutData.GetUpperBound(0) + 1;
            if (!iIsConvertible(InData))
            {
                return;
            }
            for (int i = 0; i < count; i++)
            {
                OutData[i] = iToFloat(iGetElement(InData, i + Bndx, block, dim2));
            }
        }

        /// <summary>
        /// Double version of ArrToFloat, with the same bounds and unsupported-type rules.
        /// </summary>
        private void ArrToDouble(Array InData, int Bndx, int block, int dim2, double[] OutData)
        {
            int count = OutData.GetUpperBound(0) + 1;
            if (!iIsConvertible(InData))
            {
                return;
            }
            for (int i = 0; i < count; i++)
            {
                OutData[i] = iToDouble(iGetElement(InData, i + Bndx, block, dim2));
            }
        }

        /// <summary>
        /// Fills the data-type, length and abscissa fields of the UFF58 header from a group.
        /// </summary>
        public long HeaderOverwrite(Stream fs, int groupIndex)
        {
            // Returns 3 for an index out of range and 4 for an unallocated group.
            if (groupIndex < 0 || groupIndex > idescriptor.DataGroupCnt - 1)
            {
                return 3L;
            }
            if (IsGroupOn(groupIndex) != 1L)
            {
                return 4L;
            }
            DataGroup group = Group[groupIndex];
            // Ordinate type 4 makes the UFF writers store doubles and type 2 singles, so every Y
            // type other than double is written as single precision.
            if (group.Header.YType == (int)ValueType.DOUBLE)
            {
                uff58header.L7OrdinateDataType = 4;
            }
            else
            {
                uff58header.L7OrdinateDataType = 2;
            }
            uff58header.L7NumberOfDataPairs = group.Header.DataLength;
            // Y-only groups become spacing 1, so no X values are written and the abscissa follows
            // from Xref and XSpacing; other layouts get spacing 0 and must pass X arrays to the
            // writers.
            if (group.Header.DataType == (int)DataType.YONLY)
            {
                uff58header.L7AbscissaSpacing = 1;
                uff58header.L7AbscissaMin = (float)group.Header.Xref;
                uff58header.L7AbscissaIncrement = group.Header.XSpacing;
            }
            else
            {
                uff58header.L7AbscissaSpacing = 0;
                uff58header.L7AbscissaMin = 0f;
                uff58header.L7AbscissaIncrement = 0f;
            }
            return 0L;
        }

        /// <summary>
        /// The eight UFF58 entry points differ only in binary or text output, whether X is passed
        /// and whether an imaginary array is passed; all go through iUFF58Write, which takes the
        /// layout from uff58header.
        /// </summary>
        public long UFF58bWrite(Stream fs, Array x, Array y)
        {
            return iUFF58Write(fs, x, y, null, true);
        }

        /// <summary>
        /// Without X, the header's abscissa spacing must not be 0, or iUFF58Write returns 2.
        /// </summary>
        public long UFF58bWrite(Stream fs, Array y)
        {
            return iUFF58Write(fs, null, y, null, true);
        }

        /// <summary>
        /// The imaginary array is written only when the ordinate data type is 5 or 6.
        /// </summary>
        public long UFF58bWriteComplex(Stream fs, Array x, Array ry, Array iy)
        {
            return iUFF58Write(fs, x, ry, iy, true);
        }

        public long UFF58bWriteComplex(Stream fs, Array ry, Array iy)
        {
            return iUFF58Write(fs, null, ry, iy, true);
        }

        /// <summary>
        /// Text forms write fixed-width columns instead of raw bytes.
        /// </summary>
        public long UFF58Write(Stream fs, Array x, Array y)
        {
            return iUFF58Write(fs, x, y, null, false);
        }

        public long UFF58Write(Stream fs, Array y)
        {
            return iUFF58Write(fs, null, y, null, false);
        }

        public long UFF58WriteComplex(Stream fs, Array x, Array ry, Array iy)
        {
            return iUFF58Write(fs, x, ry, iy, false);
        }

        public long UFF58WriteComplex(Stream fs, Array ry, Array iy)
        {
            return iUFF58Write(fs, null, ry, iy, false);
        }

        /// <summary>
        /// Writes binary samples interleaved per sample: X as a float when spacing is 0, then the
        /// real ordinate, then the imaginary one for complex types. Types 2 and 5 write floats, 4
        /// and 6 doubles; X is always a float. Any other type writes no samples.
        /// </summary>
        private void iUFF58bData(BinaryWriter w, Array x, Array ry, Array iy, int arrlength)
        {
            bool hasX = uff58header.L7AbscissaSpacing == 0;
            float[] xValues = null;
            if (hasX)
            {
                xValues = new float[arrlength];
                ArrToFloat(x, 0, 0, 0, xValues);
            }
            if (uff58header.L7OrdinateDataType == 2)
            {
                float[] yValues = new float[arrlength];
                ArrToFloat(ry, 0, 0, 0, yValues);
                for (int i = 0; i < arrlength; i++)
                {
                    if (hasX)
                    {
                        w.Write(xValues[i]);
                    }
                    w.Write(yValues[i]);
                }
            }
            if (uff58header.L7OrdinateDataType == 4)
            {
                double[] yValues = new double[arrlength];
                ArrToDouble(ry, 0, 0, 0, yValues);
                for (int i = 0; i < arrlength; i++)
                {
                    if (hasX)
                    {
                        w.Write(xValues[i]);
                    }
                    w.Write(yValues[i]);
                }
            }
            if (uff58header.L7OrdinateDataType == 5)
            {
                float[] realValues = new float[arrlength];
                float[] imagValues = new float[arrlength];
                ArrToFloat(ry, 0, 0, 0, realValues);
                ArrToFloat(iy, 0, 0, 0, imagValues);
                for (int i = 0; i < arrlength; i++)
                {
                    if (hasX)
                    {
                        w.Write(xValues[i]);
                    }
                    w.Write(realValues[i]);
                    w.Write(imagValues[i]);
                }
            }
            if (uff58header.L7OrdinateDataType == 6)
            {
                double[] realValues = new double[arrlength];
                double[] imagValues = new double[arrlength];
                ArrToDouble(ry, 0, 0, 0, realValues);
                ArrToDouble(iy, 0, 0, 0, imagValues);
                for (int i = 0; i < arrlength; i++)
                {
                    if (hasX)
                    {
                        w.Write(xValues[i]);
                    }
                    w.Write(realValues[i]);
                    w.Write(imagValues[i]);
                }
            }
        }

        /// <summary>
        /// E5 notation gives 12 characters, such as 1.23457E+002, padded to the 13-character column
        /// the text reader slices; a minus sign fills that column.
        /// </summary>
        private static string iE5(float value)
        {
            return value.ToString("E5", CultureInfo.InvariantCulture).PadLeft(13, ' ');
        }

        /// <summary>
        /// E12 gives 19 characters for a positive value and 20 with a sign, filling the
        /// 20-character double column.
        /// </summary>
        private static string iE12(double value)
        {
            return value.ToString("E12", CultureInfo.InvariantCulture).PadLeft(20, ' ');
        }

        /// <summary>
        /// Writes arrlength samples, perLine at a time, each line ending in CR LF; the last line
        /// holds the remainder. Example: 7 samples at 3 per line give lines of 3, 3 and 1.
        /// </summary>
        private static void iWriteUffLines(BinaryWriter w, int arrlength, int perLine, Func<int, string> formatSample)
        {
            for (int start = 0; start < arrlength; start += perLine)
            {
                int count = Math.Min(perLine, arrlength - start);
                string line = "";
                for (int k = 0; k < count; k++)
                {
                    line += formatSample(start + k);
                }
                w.Write(line.ToCharArray());
                w.Write(LineEnd);
            }
        }

        /// <summary>
        /// Text counterpart of iUFF58bData. Lines come to at most 80 columns: 6 floats (78), 4
        /// doubles (80), 3 X-Y float pairs (78), 2 X-double pairs (66), and so on. iUFF58ReadData
        /// slices the same widths, so a change in one needs the same change in the other.
        /// </summary>
        private void iUFF58Data(BinaryWriter w, Array x, Array ry, Array iy, int arrlength)
        {
            bool hasX = uff58header.L7AbscissaSpacing == 0;
            float[] xValues = null;
            if (hasX)
            {
                xValues = new float[arrlength];
                ArrToFloat(x, 0, 0, 0, xValues);
            }
            if (uff58header.L7OrdinateDataType == 2)
            {
                float[] yValues = new float[arrlength];
                ArrToFloat(ry, 0, 0, 0, yValues);
                if (hasX)
                {
                    iWriteUffLines(w, arrlength, 3, i => iE5(xValues[i]) + iE5(yValues[i]));
                }
                else
                {
                    iWriteUffLines(w, arrlength, 6, i => iE5(yValues[i]));
                }
            }
            if (uff58header.L7OrdinateDataType == 4)
            {
                double[] yValues = new double[arrlength];
                ArrToDouble(ry, 0, 0, 0, yValues);
                if (hasX)
                {
                    iWriteUffLines(w, arrlength, 2, i => iE5(xValues[i]) + iE12(yValues[i]));
                }
                else
                {
                    iWriteUffLines(w, arrlength, 4, i => iE12(yValues[i]));
                }
            }
            if (uff58header.L7OrdinateDataType == 5)
            {
                float[] realValues = new float[arrlength];
                float[] imagValues = new float[arrlength];
                ArrToFloat(ry, 0, 0, 0, realValues);
                ArrToFloat(iy, 0, 0, 0, imagValues);
                if (hasX)
                {
                    iWriteUffLines(w, arrlength, 2, i => iE5(xValues[i]) + iE5(realValues[i]) + iE5(imagValues[i]));
                }
                else
                {
                    iWriteUffLines(w, arrlength, 3, i => iE5(realValues[i]) + iE5(imagValues[i]));
                }
            }
            if (uff58header.L7OrdinateDataType == 6)
            {
                double[] realValues = new double[arrlength];
                double[] imagValues = new double[arrlength];
                ArrToDouble(ry, 0, 0, 0, realValues);
                ArrToDouble(iy, 0, 0, 0, imagValues);
                if (hasX)
                {
                    iWriteUffLines(w, arrlength, 1, i => iE5(xValues[i]) + iE12(realValues[i]) + iE12(imagValues[i]));
                }
                else
                {
                    iWriteUffLines(w, arrlength, 2, i => iE12(realValues[i]) + iE12(imagValues[i]));
                }
            }
        }

        /// <summary>
        /// Axis line: type code in 10 columns, three exponents in 5 each, then a blank and the axis
        /// label and a blank and the units label, each padded to 20. The reader takes columns 25 to
        /// 45 and 46 to 66, each with its leading blank, and trims them.
        /// </summary>
        private static string iUffAxisLine(object specificType, object lengthExponent, object forceExponent, object temperatureExponent, string axisLabel, string unitsLabel)
        {
            return specificType.ToString().PadLeft(10, ' ')
                + lengthExponent.ToString().PadLeft(5, ' ')
                + forceExponent.ToString().PadLeft(5, ' ')
                + temperatureExponent.ToString().PadLeft(5, ' ') + " "
                + axisLabel.PadRight(20, ' ') + " "
                + unitsLabel.PadRight(20, ' ');
        }

        /// <summary>
        /// Writes one dataset 58 from uff58header and the arrays: delimiter, record line, five ID
        /// lines, the function and abscissa lines, four axis lines, samples, closing delimiter, so
        /// 13 lines precede the samples. The count is the shorter of X and the real ordinate,
        /// capped at L7NumberOfDataPairs, and that count goes into the abscissa line. Returns 1
        /// without a real ordinate, 2 without X when spacing is 0, 3 without an imaginary array for
        /// binary complex output.
        /// </summary>
        private long iUFF58Write(Stream fs, Array x, Array ry, Array iy, bool isbinary)
        {
            BinaryWriter writer = new BinaryWriter(fs);
            if (ry == null)
            {
                return 1L;
            }
            int xBytes;
            int count;
            if (uff58header.L7AbscissaSpacing == 0)
            {
                xBytes = 4;
                if (x == null)
                {
                    return 2L;
                }
                count = Math.Min(x.GetLength(0), ry.GetLength(0));
            }
            else
            {
                xBytes = 0;
                count = ry.GetLength(0);
            }
            if (count > uff58header.L7NumberOfDataPairs)
            {
                count = uff58header.L7NumberOfDataPairs;
            }
            string recordLine;
            if (isbinary)
            {
                // The binary record line announces the sample byte count. Example: type 4 with X
                // and 100 samples gives (4 + 8) * 100 = 1200 bytes; type 6 without X gives 16 *
                // 100 = 1600.
                int byteCount = 0;
                switch (uff58header.L7OrdinateDataType)
                {
                    case 2:
                        byteCount = (xBytes + 4) * count;
                        break;
                    case 4:
                        byteCount = (xBytes + 8) * count;
                        break;
                    case 5:
                        if (iy == null)
                        {
                            return 3L;
                        }
                        count = Math.Min(count, iy.GetLength(0));
                        byteCount = (xBytes + 8) * count;
                        break;
                    case 6:
                        if (iy == null)
                        {
                            return 3L;
                        }
                        count = Math.Min(count, iy.GetLength(0));
                        byteCount = (xBytes + 16) * count;
                        break;
                }
                // The record line is 79 columns; UFF58ReadHeader accepts 58b lines of at least 77
                // columns whose first seven trim to 58b.
                recordLine = "58b".PadLeft(7, ' ') + "1".PadLeft(6, ' ') + "2".PadLeft(6, ' ') + "11".PadLeft(12, ' ')
                    + byteCount.ToString().PadLeft(12, ' ')
                    + "0".PadLeft(6, ' ') + "0".PadLeft(6, ' ') + "0".PadLeft(12, ' ') + "0".PadLeft(12, ' ');
            }
            else
            {
                recordLine = "58".PadLeft(6, ' ');
            }
            writer.Write(UffDelimiter.ToCharArray());
            writer.Write(LineEnd);
            writer.Write(recordLine.ToCharArray());
            writer.Write(LineEnd);
            writer.Write(uff58header.IDLine1ModelIdentification.ToCharArray());
            writer.Write(LineEnd);
            writer.Write(uff58header.IDLine2RunIdenfication.ToCharArray());
            writer.Write(LineEnd);
            writer.Write(uff58header.IDLine3RunDateTime.ToCharArray());
            writer.Write(LineEnd);
            writer.Write(uff58header.IDLine4LoadCaseName.ToCharArray());
            writer.Write(LineEnd);
            writer.Write(uff58header.IDLine5.ToCharArray());
            writer.Write(LineEnd);

            // Function line columns: 5, 10, 5 and 10, a blank and a 10-column name, 10 and 4, a
            // blank and a name, 10 and 4, 80 in all; UFF58ReadHeader slices the same offsets, each
            // name with its leading blank.
            string line = uff58header.L6FunctionType.ToString().PadLeft(5, ' ')
                + uff58header.L6FunctionIDNumber.ToString().PadLeft(10, ' ')
                + uff58header.L6VersionNumber.ToString().PadLeft(5, ' ')
                + uff58header.L6LoadCaseIDNumber.ToString().PadLeft(10, ' ') + " "
                + uff58header.L6ResponseEntityName.PadRight(10, ' ')
                + uff58header.L6ResponseNode.ToString().PadLeft(10, ' ')
                + uff58header.L6ResponseDirection.ToString().PadLeft(4, ' ') + " "
                + uff58header.L6ReferenceEntityName.PadRight(10, ' ')
                + uff58header.L6ReferenceNode.ToString().PadLeft(10, ' ')
                + uff58header.L6ReferenceDirection.ToString().PadLeft(4, ' ');
            writer.Write(line.ToCharArray());
            writer.Write(LineEnd);

            // Abscissa line: three 10-column integers, then three 13-column E5 floats.
            line = uff58header.L7OrdinateDataType.ToString().PadLeft(10, ' ')
                + count.ToString().PadLeft(10, ' ')
                + uff58header.L7AbscissaSpacing.ToString().PadLeft(10, ' ')
                + uff58header.L7AbscissaMin.ToString("E5", CultureInfo.InvariantCulture).PadLeft(13, ' ')
                + uff58header.L7AbscissaIncrement.ToString("E5", CultureInfo.InvariantCulture).PadLeft(13, ' ')
                + uff58header.L7ZaxisValue.ToString("E5", CultureInfo.InvariantCulture).PadLeft(13, ' ');
            writer.Write(line.ToCharArray());
            writer.Write(LineEnd);

            line = iUffAxisLine(uff58header.L8XSpecificDataType, uff58header.L8XLengthUnitsExponent, uff58header.L8XForceUnitsExponent,
                uff58header.L8XTemperatureUnitsExponent, uff58header.L8XAxisLabel, uff58header.L8XAxisUnitsLabel);
            writer.Write(line.ToCharArray());
            writer.Write(LineEnd);

            line = iUffAxisLine(uff58header.L9YSpecificDataType, uff58header.L9YLengthUnitsExponent, uff58header.L9YForceUnitsExponent,
                uff58header.L9YTemperatureUnitsExponent, uff58header.L9YAxisLabel, uff58header.L9YAxisUnitsLabel);
            writer.Write(line.ToCharArray());
            writer.Write(LineEnd);

            line = iUffAxisLine(uff58header.L10YDSpecificDataType, uff58header.L10YDLengthUnitsExponent, uff58header.L10YDForceUnitsExponent,
                uff58header.L10YDTemperatureUnitsExponent, uff58header.L10YDAxisLabel, uff58header.L10YDAxisUnitsLabel);
            writer.Write(line.ToCharArray());
            writer.Write(LineEnd);

            line = iUffAxisLine(uff58header.L11ZSpecificDataType, uff58header.L11ZLengthUnitsExponent, uff58header.L11ZForceUnitsExponent,
                uff58header.L11ZTemperatureUnitsExponent, uff58header.L11ZAxisLabel, uff58header.L11ZAxisUnitsLabel);
            writer.Write(line.ToCharArray());
            writer.Write(LineEnd);

            if (isbinary)
            {
                iUFF58bData(writer, x, ry, iy, count);
            }
            else
            {
                iUFF58Data(writer, x, ry, iy, count);
            }
            writer.Write(UffDelimiter.ToCharArray());
            writer.Write(LineEnd);
            return 0L;
        }

        /// <summary>
        /// Reads a UFF58 header into uff58header.
        /// </summary>
        /// <returns>"58" for text, "58b" for binary, or an empty string if the stream holds no dataset 58.</returns>
        public string UFF58ReadHeader(Stream fs)
        {
            // StreamReader reads ahead in blocks, so the stream position after this method does
            // not mark where the header ended; the data readers therefore go back to position 0
            // and skip 13 lines.
            StreamReader reader = new StreamReader(fs);
            string line = reader.ReadLine();
            if (line.TrimEnd() != UffDelimiter)
            {
                return "";
            }
            string result;
            line = reader.ReadLine();
            // Text datasets need the record line to be exactly 58 right-aligned in six columns
            // once trailing blanks are trimmed.
            if (line.TrimEnd() == "    58")
            {
                result = "58";
            }
            else if (line.Length >= 77 && line.Substring(0, 7).Trim() == "58b")
            {
                result = "58b";
            }
            else
            {
                return "";
            }
            uff58header.IDLine1ModelIdentification = reader.ReadLine();
            uff58header.IDLine2RunIdenfication = reader.ReadLine();
            uff58header.IDLine3RunDateTime = reader.ReadLine();
            uff58header.IDLine4LoadCaseName = reader.ReadLine();
            uff58header.IDLine5 = reader.ReadLine();

            line = reader.ReadLine();
            // Integer and name fields are cut at the columns iUFF58Write produces; a line shorter
            // than a field's end makes Substring throw.
            uff58header.L6FunctionType = Convert.ToInt32(line.Substring(0, 5).Trim());
            uff58header.L6FunctionIDNumber = Convert.ToInt32(line.Substring(5, 10).Trim());
            uff58header.L6VersionNumber = Convert.ToInt32(line.Substring(15, 5).Trim());
            uff58header.L6LoadCaseIDNumber = Convert.ToInt32(line.Substring(20, 10).Trim());
            uff58header.L6ResponseEntityName = line.Substring(30, 11).Trim();
            uff58header.L6ResponseNode = Convert.ToInt32(line.Substring(41, 10).Trim());
            uff58header.L6ResponseDirection = Convert.ToInt32(line.Substring(51, 4).Trim());
            uff58header.L6ReferenceEntityName = line.Substring(55, 11).Trim();
            uff58header.L6ReferenceNode = Convert.ToInt32(line.Substring(66, 10).Trim());
            uff58header.L6ReferenceDirection = Convert.ToInt32(line.Substring(76, 4).Trim());

            line = reader.ReadLine();
            uff58header.L7OrdinateDataType = Convert.ToInt32(line.Substring(0, 10).Trim());
            uff58header.L7NumberOfDataPairs = Convert.ToInt32(line.Substring(10, 10).Trim());
            uff58header.L7AbscissaSpacing = Convert.ToInt32(line.Substring(20, 10).Trim());
            // Floats parse with the invariant culture, matching the writer's E5 output.
            uff58header.L7AbscissaMin = Convert.ToSingle(line.Substring(30, 13).Trim(), CultureInfo.InvariantCulture);
            uff58header.L7AbscissaIncrement = Convert.ToSingle(line.Substring(43, 13).Trim(), CultureInfo.InvariantCulture);
            uff58header.L7ZaxisValue = Convert.ToSingle(line.Substring(56, 13).Trim(), CultureInfo.InvariantCulture);

            line = reader.ReadLine();
            uff58header.L8XSpecificDataType = Convert.ToInt32(line.Substring(0, 10).Trim());
            uff58header.L8XLengthUnitsExponent = Convert.ToInt32(line.Substring(10, 5).Trim());
            uff58header.L8XForceUnitsExponent = Convert.ToInt32(line.Substring(15, 5).Trim());
            uff58header.L8XTemperatureUnitsExponent = Convert.ToInt32(line.Substring(20, 5).Trim());
            uff58header.L8XAxisLabel = line.Substring(25, 21).Trim();
            uff58header.L8XAxisUnitsLabel = line.Substring(46, 21).Trim();

            line = reader.ReadLine();
            uff58header.L9YSpecificDataType = Convert.ToInt32(line.Substring(0, 10).Trim());
            uff58header.L9YLengthUnitsExponent = Convert.ToInt32(line.Substring(10, 5).Trim());
            uff58header.L9YForceUnitsExponent = Convert.ToInt32(line.Substring(15, 5).Trim());
            uff58header.L9YTemperatureUnitsExponent = Convert.ToInt32(line.Substring(20, 5).Trim());
            uff58header.L9YAxisLabel = line.Substring(25, 21).Trim();
            uff58header.L9YAxisUnitsLabel = line.Substring(46, 21).Trim();

            line = reader.ReadLine();
            uff58header.L10YDSpecificDataType = Convert.ToInt32(line.Substring(0, 10).Trim());
            uff58header.L10YDLengthUnitsExponent = Convert.ToInt32(line.Substring(10, 5).Trim());
            uff58header.L10YDForceUnitsExponent = Convert.ToInt32(line.Substring(15, 5).Trim());
            uff58header.L10YDTemperatureUnitsExponent = Convert.ToInt32(line.Substring(20, 5).Trim());
            uff58header.L10YDAxisLabel = line.Substring(25, 21).Trim();
            uff58header.L10YDAxisUnitsLabel = line.Substring(46, 21).Trim();

            line = reader.ReadLine();
            uff58header.L11ZSpecificDataType = Convert.ToInt32(line.Substring(0, 10).Trim());
            uff58header.L11ZLengthUnitsExponent = Convert.ToInt32(line.Substring(10, 5).Trim());
            uff58header.L11ZForceUnitsExponent = Convert.ToInt32(line.Substring(15, 5).Trim());
            uff58header.L11ZTemperatureUnitsExponent = Convert.ToInt32(line.Substring(20, 5).Trim());
            uff58header.L11ZAxisLabel = line.Substring(25, 21).Trim();
            uff58header.L11ZAxisUnitsLabel = line.Substring(46, 21).Trim();
            return result;
        }

        /// <summary>
        /// Reads a UFF58 dataset into uffx, uffry and uffiy.
        /// </summary>
        public long UFF58ReadData(Stream fs)
        {
            // Parses the header from the stream's current position and sizes the result arrays
            // from it: X only for spacing other than 1, real and imaginary arrays by ordinate
            // type. A recognised header whose pair count is negative or larger than the file
            // raises InvalidDataException. When the header is not recognised, neither sample
            // reader runs and 0 is returned.
            string format = UFF58ReadHeader(fs);
            long result = 0L;
            int count = uff58header.L7NumberOfDataPairs;
            uffx = null;
            uffry = null;
            uffiy = null;
            if (format != "" && (count < 0 || count > fs.Length))
            {
                throw new InvalidDataException("Number of data pairs out of range.");
            }
            if (uff58header.L7AbscissaSpacing != 1)
            {
                uffx = new float[count];
            }
            if (uff58header.L7OrdinateDataType == 2)
            {
                uffry = new float[count];
            }
            if (uff58header.L7OrdinateDataType == 4)
            {
                uffry = new double[count];
            }
            if (uff58header.L7OrdinateDataType == 5)
            {
                uffry = new float[count];
                uffiy = new float[count];
            }
            if (uff58header.L7OrdinateDataType == 6)
            {
                uffry = new double[count];
                uffiy = new double[count];
            }
            if (format == "58b")
            {
                result = iUFF58bReadData(fs, uffx, uffry, uffiy);
            }
            else if (format == "58")
            {
                result = iUFF58ReadData(fs, uffx, uffry, uffiy);
            }
            return result;
        }

        /// <summary>
        /// Reads text samples at the column widths iUFF58Data writes. Reading restarts at position
        /// 0 and skips 13 lines, so the dataset must begin at the start of the stream. Every line
        /// but the last is full; example: 8 evenly spaced single values come on two lines, 6 then
        /// 2.
        /// </summary>
        private long iUFF58ReadData(Stream fs, Array x, Array ry, Array iy)
        {
            StreamReader reader = new StreamReader(fs);
            fs.Position = 0L;
            for (int i = 0; i < 13; i++)
            {
                reader.ReadLine();
            }
            int count = uff58header.L7NumberOfDataPairs;
            string line;
            // Spacing 1 means no X columns; any other spacing puts X first in each sample.
            if (uff58header.L7AbscissaSpacing == 1)
            {
                if (uff58header.L7OrdinateDataType == 2)
                {
                    for (int i = 0; i < count; i += 6)
                    {
                        int onLine = Math.Min(6, count - i);
                        line = reader.ReadLine();
                        for (int k = 0; k < onLine; k++)
                        {
                            ry.SetValue(Convert.ToSingle(line.Substring(k * 13, 13), CultureInfo.InvariantCulture), i + k);
                        }
                    }
                }
                if (uff58header.L7OrdinateDataType == 4)
                {
                    for (int i = 0; i < count; i += 4)
                    {
                        int onLine = Math.Min(4, count - i);
                        line = reader.ReadLine();
                        for (int k = 0; k < onLine; k++)
                        {
                            ry.SetValue(Convert.ToDouble(line.Substring(k * 20, 20), CultureInfo.InvariantCulture), i + k);
                        }
                    }
                }
                if (uff58header.L7OrdinateDataType == 5)
                {
                    for (int i = 0; i < count; i += 3)
                    {
                        int onLine = Math.Min(3, count - i);
                        line = reader.ReadLine();
                        for (int k = 0; k < onLine; k++)
                        {
                            ry.SetValue(Convert.ToSingle(line.Substring(k * 26, 13), CultureInfo.InvariantCulture), i + k);
                            iy.SetValue(Convert.ToSingle(line.Substring(k * 26 + 13, 13), CultureInfo.InvariantCulture), i + k);
                        }
                    }
                }
                if (uff58header.L7OrdinateDataType == 6)
                {
                    for (int i = 0; i < count; i += 2)
                    {
                        int onLine = Math.Min(2, count - i);
                        line = reader.ReadLine();
                        for (int k = 0; k < onLine; k++)
                        {
                            ry.SetValue(Convert.ToDouble(line.Substring(k * 40, 20), CultureInfo.InvariantCulture), i + k);
                            iy.SetValue(Convert.ToDouble(line.Substring(k * 40 + 20, 20), CultureInfo.InvariantCulture), i + k);
                        }
                    }
                }
            }
            else
            {
                if (uff58header.L7OrdinateDataType == 2)
                {
                    for (int i = 0; i < count; i += 3)
                    {
                        int onLine = Math.Min(3, count - i);
                        line = reader.ReadLine();
                        for (int k = 0; k < onLine; k++)
                        {
                            x.SetValue(Convert.ToSingle(line.Substring(k * 26, 13), CultureInfo.InvariantCulture), i + k);
                            ry.SetValue(Convert.ToSingle(line.Substring(k * 26 + 13, 13), CultureInfo.InvariantCulture), i + k);
                        }
                    }
                }
                if (uff58header.L7OrdinateDataType == 4)
                {
                    for (int i = 0; i < count; i += 2)
                    {
                        int onLine = Math.Min(2, count - i);
                        line = reader.ReadLine();
                        for (int k = 0; k < onLine; k++)
                        {
                            x.SetValue(Convert.ToSingle(line.Substring(k * 33, 13), CultureInfo.InvariantCulture), i + k);
                            ry.SetValue(Convert.ToDouble(line.Substring(k * 33 + 13, 20), CultureInfo.InvariantCulture), i + k);
                        }
                    }
                }
                if (uff58header.L7OrdinateDataType == 5)
                {
                    for (int i = 0; i < count; i += 2)
                    {
                        int onLine = Math.Min(2, count - i);
                        line = reader.ReadLine();
                        for (int k = 0; k < onLine; k++)
                        {
                            x.SetValue(Convert.ToSingle(line.Substring(k * 39, 13), CultureInfo.InvariantCulture), i + k);
                            ry.SetValue(Convert.ToSingle(line.Substring(k * 39 + 13, 13), CultureInfo.InvariantCulture), i + k);
                            iy.SetValue(Convert.ToSingle(line.Substring(k * 39 + 26, 13), CultureInfo.InvariantCulture), i + k);
                        }
                    }
                }
                if (uff58header.L7OrdinateDataType == 6)
                {
                    for (int i = 0; i < count; i++)
                    {
                        line = reader.ReadLine();
                        x.SetValue(Convert.ToSingle(line.Substring(0, 13), CultureInfo.InvariantCulture), i);
                        ry.SetValue(Convert.ToDouble(line.Substring(13, 20), CultureInfo.InvariantCulture), i);
                        iy.SetValue(Convert.ToDouble(line.Substring(33, 20), CultureInfo.InvariantCulture), i);
                    }
                }
            }
            return 0L;
        }

        /// <summary>
        /// Binary counterpart: from position 0 it consumes bytes until 13 CR LF pairs have passed,
        /// then reads samples interleaved exactly as iUFF58bData writes them, with an X float first
        /// unless spacing is 1.
        /// </summary>
        private long iUFF58bReadData(Stream fs, Array x, Array ry, Array iy)
        {
            BinaryReader reader = new BinaryReader(fs);
            fs.Position = 0L;
            int lines = 0;
            while (lines < 13)
            {
                // The second ReadByte runs only after a CR, so a CR not followed by LF uses up the
                // next byte without counting a line.
                if (reader.ReadByte() == 13 && reader.ReadByte() == 10)
                {
                    lines++;
                }
            }
            int count = uff58header.L7NumberOfDataPairs;
            if (uff58header.L7AbscissaSpacing == 1)
            {
                if (uff58header.L7OrdinateDataType == 2)
                {
                    for (int i = 0; i < count; i++)
                    {
                        ry.SetValue(reader.ReadSingle(), i);
                    }
                }
                else if (uff58header.L7OrdinateDataType == 4)
                {
                    for (int i = 0; i < count; i++)
                    {
                        ry.SetValue(reader.ReadDouble(), i);
                    }
                }
                else if (uff58header.L7OrdinateDataType == 5)
                {
                    for (int i = 0; i < count; i++)
                    {
                        ry.SetValue(reader.ReadSingle(), i);
                        iy.SetValue(reader.ReadSingle(), i);
                    }
                }
                else if (uff58header.L7OrdinateDataType == 6)
                {
                    for (int i = 0; i < count; i++)
                    {
                        ry.SetValue(reader.ReadDouble(), i);
                        iy.SetValue(reader.ReadDouble(), i);
                    }
                }
            }
            else if (uff58header.L7OrdinateDataType == 2)
            {
                for (int i = 0; i < count; i++)
                {
                    x.SetValue(reader.ReadSingle(), i);
                    ry.SetValue(reader.ReadSingle(), i);
                }
            }
            else if (uff58header.L7OrdinateDataType == 4)
            {
                for (int i = 0; i < count; i++)
                {
                    x.SetValue(reader.ReadSingle(), i);
                    ry.SetValue(reader.ReadDouble(), i);
                }
            }
            else if (uff58header.L7OrdinateDataType == 5)
            {
                for (int i = 0; i < count; i++)
                {
                    x.SetValue(reader.ReadSingle(), i);
                    ry.SetValue(reader.ReadSingle(), i);
                    iy.SetValue(reader.ReadSingle(), i);
                }
            }
            else if (uff58header.L7OrdinateDataType == 6)
            {
                for (int i = 0; i < count; i++)
                {
                    x.SetValue(reader.ReadSingle(), i);
                    ry.SetValue(reader.ReadDouble(), i);
                    iy.SetValue(reader.ReadDouble(), i);
                }
            }
            return 0L;
        }

        /// <summary>
        /// Appends acceleration samples to an LTH file, writing the header when the file is empty.
        /// </summary>
        public long LTHWrite(Stream fs, Array accel, uint arrlength, LTHFileHeader header)
        {
            // Converts up to arrlength leading samples to float, fewer if the array is shorter,
            // then hands them to iLTHWriteData. The header parameter hides the header template
            // field here and in the LTH helpers. Always returns 0.
            uint count = (uint)accel.GetLongLength(0);
            if (arrlength < count)
            {
                count = arrlength;
            }
            float[] values = new float[count];
            ArrToFloat(accel, 0, 0, 0, values);
            iLTHWriteData(fs, values, count, header);
            return 0L;
        }

        /// <summary>
        /// Float form without conversion; iLTHWriteData still caps the count at the array length.
        /// </summary>
        public long LTHWrite(Stream fs, float[] accel, uint arrlength, LTHFileHeader header)
        {
            iLTHWriteData(fs, accel, arrlength, header);
            return 0L;
        }

        /// <summary>
        /// Writes the LTH header at position 0 of an empty stream. The two text fields are padded
        /// or cut to iHLength characters, and the point count written is datapoint, the number of
        /// samples being appended.
        /// </summary>
        private void iLTHWriteHeader(Stream fs, LTHFileHeader header, uint datapoint)
        {
            int fieldLength = iHLength;
            BinaryWriter writer = new BinaryWriter(fs);
            string text = header.Signature.PadRight(fieldLength).Substring(0, fieldLength);
            writer.Write(text.ToCharArray());
            writer.Write(header.nVersion);
            writer.Write(header.bCompensation);
            text = header.szOrgFileName.PadRight(fieldLength).Substring(0, fieldLength);
            writer.Write(text.ToCharArray());
            writer.Write(header.nDataPos);
            writer.Write(datapoint);
            writer.Write(header.fSampleRate);
            writer.Write(header.nCompPos);
            writer.Write(header.fMaxAcc);
            writer.Write(header.fMaxVel);
            writer.Write(header.fPosMaxDisp);
            writer.Write(header.fNegMaxDisp);
        }

        /// <summary>
        /// Replaces the float at a fixed header offset only when the new value is larger, leaving
        /// the stream just after that float.
        /// </summary>
        private void iLTHKeepLarger(Stream fs, BinaryReader reader, BinaryWriter writer, long offset, float value)
        {
            fs.Seek(offset, SeekOrigin.Begin);
            float stored = reader.ReadSingle();
            if (value > stored)
            {
                fs.Seek(offset, SeekOrigin.Begin);
                writer.Write(value);
            }
        }

        /// <summary>
        /// Appends samples; the header goes first only when the stream is empty. For a non-empty
        /// stream the stored point count is raised by the number appended and the four stored peaks
        /// keep the larger of stored and new. Example: 1000 stored points plus 250 new store 1250.
        /// </summary>
        private void iLTHWriteData(Stream fs, float[] accel, uint arrlength, LTHFileHeader header)
        {
            BinaryWriter writer = new BinaryWriter(fs);
            uint count;
            if (accel.LongLength < arrlength)
            {
                count = (uint)accel.LongLength;
            }
            else
            {
                count = arrlength;
            }
            long end = fs.Seek(0L, SeekOrigin.End);
            if (end == 0L)
            {
                iLTHWriteHeader(fs, header, count);
            }
            else
            {
                BinaryReader reader = new BinaryReader(fs);
                // These fixed offsets are read as the point count and then the four peaks in the
                // order iLTHWriteHeader writes them, so they depend on that method's field sizes
                // and text lengths.
                fs.Seek(524L, SeekOrigin.Begin);
                uint storedCount = reader.ReadUInt32();
                fs.Seek(524L, SeekOrigin.Begin);
                writer.Write(storedCount + count);
                iLTHKeepLarger(fs, reader, writer, 536L, header.fMaxAcc);
                iLTHKeepLarger(fs, reader, writer, 540L, header.fMaxVel);
                iLTHKeepLarger(fs, reader, writer, 544L, header.fPosMaxDisp);
                iLTHKeepLarger(fs, reader, writer, 548L, header.fNegMaxDisp);
            }
            fs.Seek(0L, SeekOrigin.End);
            for (long i = 0L; i < count; i++)
            {
                writer.Write(accel[i]);
            }
        }

        /// <summary>
        /// Codes for the descriptor's Accel unit field; generalInitial sets Gs.
        /// </summary>
        public enum AccelUnit
        {
            Gs = 1,
            mPSec2 = 2,
        }

        /// <summary>
        /// Sample layout of a group: YONLY stores no X and derives it from Xref and XSpacing; XYXY
        /// gives each channel its own X per block; XYYY shares one X per block; XYYYALLBLOCK shares
        /// one X across all blocks, written once before them; XXXYYYALLBLOCK gives each channel one
        /// X across all blocks.
        /// </summary>
        public enum DataType
        {
            YONLY = 0,
            XYXY = 1,
            XYYY = 2,
            XYYYALLBLOCK = 3,
            XXXYYYALLBLOCK = 4,
        }

        /// <summary>
        /// Displacement unit codes for the descriptor; generalInitial sets In.
        /// </summary>
        public enum DispUnit
        {
            In = 1,
            Ft = 2,
            Mi = 3,
            mm = 4,
            cm = 5,
            m = 6,
            km = 7,
        }

        /// <summary>
        /// Codes for a header's XDomain and YDomain; the template starts with TIME on X and ACCEL
        /// on Y.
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
        }

        /// <summary>
        /// Energy unit codes; generalInitial sets InLb.
        /// </summary>
        public enum EnergyUnit
        {
            InLb = 1,
            FtLb = 2,
            Joules = 3,
        }

        /// <summary>
        /// Force unit codes; generalInitial sets Lbs.
        /// </summary>
        public enum ForceUnit
        {
            Lbs = 1,
            kg = 2,
            N = 3,
        }

        public enum GroupCode
        {
            General = 0,
            AvsT = 1,
            VvsT = 2,
            SRS = 3,
            PSD = 4,
            FFT = 5,
        }

        /// <summary>
        /// Mass unit codes; generalInitial sets Lbs.
        /// </summary>
        public enum MassUnit
        {
            Lbs = 1,
            kg = 2,
        }

        /// <summary>
        /// Temperature unit codes; generalInitial sets C.
        /// </summary>
        public enum TempUnit
        {
            C = 1,
            F = 2,
        }

        /// <summary>
        /// Time unit codes; generalInitial sets MSEC.
        /// </summary>
        public enum TimeUnit
        {
            MSEC = 1,
            SEC = 2,
            HOUR = 3,
        }

        /// <summary>
        /// Element type codes for XType and YType; each maps to a byte width in igetByte, a CLR
        /// type in VTypeString and a binary form in ReadBack and ValWriteTo, and these must be kept
        /// in step.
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
            DATE = 10,
        }

        /// <summary>
        /// Velocity unit codes; generalInitial sets InPSec.
        /// </summary>
        public enum VelUnit
        {
            InPSec = 1,
            FtPSec = 2,
            MiPHour = 3,
            cmPSec = 4,
            mPSec = 5,
            kmPHour = 6,
        }
    }
}
