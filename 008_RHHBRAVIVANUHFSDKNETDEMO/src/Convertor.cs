/*
 * Converts between raw byte buffers and fixed-layout structures for the UHF reader demo.
 * GetAttenuation, GetSensivity and GetFreq(byte[]) copy the start of a byte buffer into unmanaged
 * memory and marshal it into a struct. GetFreq(FREQUENCY), GetReadWriteInfo, GetKillTagInfo and
 * GetLockInfo do the reverse, returning exactly Marshal.SizeOf bytes including any padding.
 * StringToHex turns dash-separated hex text into bytes. Each conversion allocates and frees its
 * own unmanaged block, and no state is shared between calls.
 */
using System;
using System.Runtime.InteropServices;

namespace R_HH_BRAVIVAN_UHF_SDK.NET_DEMO
{
    class Convertor
    {
        /// <summary>
        /// Two 16-bit fields laid out back to back, so the marshaled size is 4 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct ATTENUATION
        {
            [MarshalAs(UnmanagedType.U2)]
            public Int16 shMaxAttenuation; 
            [MarshalAs(UnmanagedType.U2)]
            public Int16 shAttenuation; 
        }     
        
        /// <summary>
        /// Three 16-bit fields in declared order, 6 bytes in all.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct SENSIVITY
        {
            [MarshalAs(UnmanagedType.U2)]
            public Int16 shMaxSensivity; 
            [MarshalAs(UnmanagedType.U2)]
            public Int16 shMinSensivity; 
            [MarshalAs(UnmanagedType.U2)]
            public Int16 shSensivity; 
        }

        [StructLayout(LayoutKind.Sequential)]
        public struct FREQUENCY
        {
            [MarshalAs(UnmanagedType.U1)]
            public byte bFreq;    
            /// <summary>
            /// Marshaled inline as 16 uints; when converting to bytes, the array length must match
            /// SizeConst or StructureToPtr throws.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 16)]
            public uint[] arrFreq;
        }

        /// <summary>
        /// Sequential layout pads 2 bytes after bBank so nAddress sits on a 4-byte boundary, giving
        /// 44 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct READ_WRITE_INFO
        {
            [MarshalAs(UnmanagedType.U1)]
            public byte bCardIdLen;  
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 32)]
            public byte[] arrCardId;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 4)]
            public byte[] arrPass;
            [MarshalAs(UnmanagedType.U1)]
            public byte bBank;    
            [MarshalAs(UnmanagedType.U4)]
            public uint nAddress; 
        }
        /// <summary>
        /// Only single-byte fields and byte arrays, so there is no padding: 1 + 32 + 4 = 37 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct KILL_TAG_INFO
        {
            [MarshalAs(UnmanagedType.U1)]
            public byte bCardIdLen;  
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 32)]
            public byte[] arrCardId ;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 4)]
            public byte[] arrPass;
        }
        /// <summary>
        /// Same as KILL_TAG_INFO plus two trailing bytes, 39 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct LOCK_INFO
        {
            [MarshalAs(UnmanagedType.U1)]
            public byte bCardIdLen;  
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 32)]
            public byte[] arrCardId;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 4)]
            public byte[] arrPass;
            [MarshalAs(UnmanagedType.U1)]
            public byte bBank;
            [MarshalAs(UnmanagedType.U1)]
            public byte bLockType;
        }
        public ATTENUATION GetAttenuation(byte[] bufData)
        {
            ATTENUATION stAttenuation = new ATTENUATION();
            int size = Marshal.SizeOf(stAttenuation);
            IntPtr buffer = Marshal.AllocHGlobal(size);
            // bufData needs at least size bytes from index 0, otherwise Marshal.Copy throws; any
            // extra bytes are ignored.
            Marshal.Copy(bufData, 0, buffer, size);
            // Fields are read in machine byte order, so on little-endian hardware bytes 1E 00 0A
            // 00 give shMaxAttenuation 30 and shAttenuation 10.
            stAttenuation = (ATTENUATION)Marshal.PtrToStructure(buffer, stAttenuation.GetType());
            Marshal.FreeHGlobal(buffer);
            return stAttenuation;
        }

        public SENSIVITY GetSensivity(byte[] bufData)
        {
            SENSIVITY stSensivity = new SENSIVITY();
            int size = Marshal.SizeOf(stSensivity);
            IntPtr buffer = Marshal.AllocHGlobal(size);
            Marshal.Copy(bufData, 0, buffer, size);
            stSensivity = (SENSIVITY)Marshal.PtrToStructure(buffer, stSensivity.GetType());
            Marshal.FreeHGlobal(buffer);
            return stSensivity;
        }
           
        public FREQUENCY GetFreq(byte[] bufData)
        {
            Convertor.FREQUENCY stFreq = new Convertor.FREQUENCY();
            // Size is 68: bFreq, three padding bytes, then 64 bytes of arrFreq starting at offset
            // 4, so bufData must supply at least 68 bytes.
            int size = Marshal.SizeOf(stFreq);
            IntPtr buffer = Marshal.AllocHGlobal(size);
            Marshal.Copy(bufData, 0, buffer, size);
            stFreq = (Convertor.FREQUENCY)Marshal.PtrToStructure(buffer, stFreq.GetType());
            Marshal.FreeHGlobal(buffer);
            return stFreq;
        }

        public byte[] GetFreq(Convertor.FREQUENCY stFreq)
        {
            int size = Marshal.SizeOf(stFreq);
            byte[] arrData = new byte[size];
            IntPtr structPtr = Marshal.AllocHGlobal(size);
            Marshal.StructureToPtr(stFreq, structPtr, true);
            // The copied bytes include the padding after bFreq, so the receiver sees the full
            // 68-byte layout.
            Marshal.Copy(structPtr, arrData, 0, size);
            Marshal.FreeHGlobal(structPtr);
            return arrData;
        }
        
        public byte[] StringToHex(string strDataSplit)
        {
            // Dashes are removed by splitting and rejoining, so "1A-2b-03" becomes "1A2b03" and
            // yields 0x1A, 0x2B, 0x03.
            string[] strArr = strDataSplit.Split('-');
            string strData = "";
            foreach (string str in strArr)
            {
                strData += str;
            }

            // With an odd number of characters the last one is dropped; an empty string gives an
            // empty array.
            byte[] bufData = new byte[strData.Length / 2];
            for (int i = 0; i <= strData.Length - 2; i += 2)
            {
                // Each pair is parsed as hex in either case; a non-hex pair makes int.Parse throw
                // FormatException.
                bufData[i / 2] = (byte)(int.Parse(strData.Substring(i, 2), System.Globalization.NumberStyles.HexNumber));
            }
            return bufData;
        }

        public byte[] GetReadWriteInfo(Convertor.READ_WRITE_INFO stReadWriteInfo)
        {
            // Both byte arrays must have their declared lengths (32 and 4) before marshaling; the
            // result is 44 bytes with padding before nAddress.
            int size = Marshal.SizeOf(stReadWriteInfo);
            byte[] arrData = new byte[size];
            IntPtr structPtr = Marshal.AllocHGlobal(size);
            Marshal.StructureToPtr(stReadWriteInfo, structPtr, true);
            Marshal.Copy(structPtr, arrData, 0, size);
            Marshal.FreeHGlobal(structPtr);
            return arrData;
        }        
        
        public byte[] GetKillTagInfo(Convertor.KILL_TAG_INFO stKillTagInfo)
        {
            // Produces 37 bytes: the length byte, 32 card-ID bytes, then 4 pass bytes.
            int size = Marshal.SizeOf(stKillTagInfo);
            byte[] arrData = new byte[size];
            IntPtr structPtr = Marshal.AllocHGlobal(size);
            Marshal.StructureToPtr(stKillTagInfo, structPtr, true);
            Marshal.Copy(structPtr, arrData, 0, size);
            Marshal.FreeHGlobal(structPtr);
            return arrData;
        }             
        
        public byte[] GetLockInfo(Convertor.LOCK_INFO stLockInfo)
        {
            // Produces 39 bytes, ending with bBank then bLockType.
            int size = Marshal.SizeOf(stLockInfo);
            byte[] arrData = new byte[size];
            IntPtr structPtr = Marshal.AllocHGlobal(size);
            Marshal.StructureToPtr(stLockInfo, structPtr, true);
            Marshal.Copy(structPtr, arrData, 0, size);
            Marshal.FreeHGlobal(structPtr);
            return arrData;
        }    

    }
}
