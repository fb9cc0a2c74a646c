using System;
using System.Text;
using System.Runtime.InteropServices;

namespace RFIDNet
{
    /// <summary>
    /// Wrapper over the native HF/LF reader library. One object serves every screen; the reader
    /// is opened once with Open. Replies are the reader's text: hex data, or a one-letter code
    /// that CheckResult turns into an error text.
    /// </summary>
    public class RFIDCommon
    {
        /// <summary>
        /// Given back by GetVersion2 as the version of this wrapper.
        /// </summary>
        private const string RFIDNET_VERSION = "1.0.0";

        //RFID.dll의 Export function을 사용하기 위해 import.
        //Every output buffer is passed with its capacity, which bounds what the native call writes.
        [DllImport("RFID.dll")]
        private static extern RFID_TYPE RFID_Open();

        [DllImport("RFID.dll")]
        private static extern RFID_TYPE RFID_GetRadioType();

        [DllImport("RFID.dll")]
        private static extern bool RFID_GetVersion(StringBuilder pszFw, int nFw, StringBuilder pszReaderDll, int nReaderDll, StringBuilder pszRfidDll, int nRfidDll);

        [DllImport("RFID.dll")]
        private static extern bool RFID_GetTagTypeToString(StringBuilder pszType, int nSize);

        [DllImport("RFID.dll")]
        private static extern int RFID_GetTagType();

        [DllImport("RFID.dll")]
        private static extern bool RFID_SetTagType(int nType);

        [DllImport("RFID.dll")]
        private static extern bool RFID_PowerSupply(bool bOn);

        [DllImport("RFID.dll")]
        private static extern bool RFID_SetAntenna(bool bOn);

        [DllImport("RFID.dll")]
        private static extern bool RFID_EnableMultiTag(bool bEnable);

        [DllImport("RFID.dll")]
        private static extern bool RFID_SoundPlay(SOUND_MODE mode);

        [DllImport("RFID.dll")]
        private static extern bool RFID_SelectTag(StringBuilder pszSerial, int nSize);

        [DllImport("RFID.dll")]
        private static extern bool RFID_ReadBlock(string pszStart, StringBuilder pszReply, int nSize);

        [DllImport("RFID.dll")]
        private static extern bool RFID_ReadMultiBlock(string pszStart, string pszCount, StringBuilder pszReply, int nSize);

        [DllImport("RFID.dll")]
        private static extern bool RFID_WriteBlock(string pszStart, string pszData, StringBuilder pszReply, int nSize);

        [DllImport("RFID.dll")]
        private static extern bool RFID_WriteMultiBlock(string pszStart, string pszCount, string pszData, StringBuilder pszReply, int nSize);

        [DllImport("RFID.dll")]
        private static extern bool RFID_CheckResult(string pszReply, StringBuilder pszErr, int nSize);

        [DllImport("RFID.dll")]
        private static extern bool RFID_LoginTag(string pszKey, StringBuilder pszReply, int nSize);

        [DllImport("RFID.dll")]
        private static extern bool RFID_GetData(StringBuilder pszData, int nSize);

        [DllImport("RFID.dll")]
        private static extern bool RFID_SendContinuousRead(bool bStart);

        [DllImport("RFID.dll")]
        private static extern bool RFID_SendCommand(string pszCmd, string pszParam);

        [DllImport("RFID.dll")]
        private static extern bool RFID_SendTransferCommand(string pszFrame);

        /// <summary>
        /// Powers the reader on and returns its radio, RFID_TYPE_NONE when there is no reader.
        /// </summary>
        public RFID_TYPE Open()
        {
            return RFID_Open();
        }

        public RFID_TYPE GetRadioType()
        {
            return RFID_GetRadioType();
        }

        /// <summary>
        /// Fills the firmware, reader dll and RFID dll versions from the native library, and this
        /// wrapper's own version.
        /// </summary>
        public bool GetVersion2(StringBuilder szFw, StringBuilder szReaderDll, StringBuilder szRfidDll, StringBuilder szRfidNetDll)
        {
            szRfidNetDll.Length = 0;
            szRfidNetDll.Append(RFIDNET_VERSION);
            return RFID_GetVersion(szFw, szFw.Capacity, szReaderDll, szReaderDll.Capacity, szRfidDll, szRfidDll.Capacity);
        }

        //The name of the tag type set, from the radio's list
        public bool GetTagTypeToString(StringBuilder szType)
        {
            return RFID_GetTagTypeToString(szType, szType.Capacity);
        }

        /// <summary>
        /// The tag type is an index into the radio's list of tag types (0 to 7).
        /// </summary>
        public int GetTagType()
        {
            return RFID_GetTagType();
        }

        public bool SetTagType(int nType)
        {
            return RFID_SetTagType(nType);
        }

        public bool PowerSupply(bool bOn)
        {
            return RFID_PowerSupply(bOn);
        }

        public bool SetAntenna(bool bOn)
        {
            return RFID_SetAntenna(bOn);
        }

        //Multi-tag (anti-collision) reading for the 13.56 MHz radio
        public bool EnableMultiTag(bool bEnable)
        {
            return RFID_EnableMultiTag(bEnable);
        }

        //Plays a sound or a vibration; SILENT plays nothing
        public bool SoundPlay(SOUND_MODE mode)
        {
            return RFID_SoundPlay(mode);
        }

        //Selects the tag in the field and fills its serial
        public bool SelectTag(StringBuilder szSerial)
        {
            return RFID_SelectTag(szSerial, szSerial.Capacity);
        }

        /// <summary>
        /// Block numbers and counts are two hex digits, such as "01". The reply is the blocks' hex
        /// data or an error code for CheckResult.
        /// </summary>
        public bool ReadBlock(string strStart, StringBuilder szReply)
        {
            return RFID_ReadBlock(strStart, szReply, szReply.Capacity);
        }

        public bool ReadMultiBlock(string strStart, string strCount, StringBuilder szReply)
        {
            return RFID_ReadMultiBlock(strStart, strCount, szReply, szReply.Capacity);
        }

        /// <summary>
        /// The data is hex text of whole blocks. The reply is the data as written, or an error
        /// code for CheckResult.
        /// </summary>
        public bool WriteBlock(string strStart, string strData, StringBuilder szReply)
        {
            return RFID_WriteBlock(strStart, strData, szReply, szReply.Capacity);
        }

        public bool WriteMultiBlock(string strStart, string strCount, string strData, StringBuilder szReply)
        {
            return RFID_WriteMultiBlock(strStart, strCount, strData, szReply, szReply.Capacity);
        }

        /// <summary>
        /// True when the reply is data; otherwise szErr gets the text of its error code.
        /// </summary>
        public bool CheckResult(string strReply, StringBuilder szErr)
        {
            return RFID_CheckResult(strReply, szErr, szErr.Capacity);
        }

        /// <summary>
        /// The key alone, or for Mifare the sector, key type (AA or BB) and key joined together.
        /// Returns the reply: "L" when the login succeeds, else an error code for CheckResult.
        /// </summary>
        public string LoginTag(string strKey)
        {
            StringBuilder szReply = new StringBuilder(64);
            RFID_LoginTag(strKey, szReply, szReply.Capacity);
            return szReply.ToString();
        }

        /// <summary>
        /// The reply to the last command, or while reading continuously the next serial read.
        /// False when there is no data.
        /// </summary>
        public bool GetData(StringBuilder szData)
        {
            return RFID_GetData(szData, szData.Capacity);
        }

        public bool SendContinuousRead(bool bStart)
        {
            return RFID_SendContinuousRead(bStart);
        }

        //A reader command with its parameter; GetData gets the reply
        public bool SendCommand(string strCmd, string strParam)
        {
            return RFID_SendCommand(strCmd, strParam);
        }

        /// <summary>
        /// Sends a hex frame to the selected card: length, "0F", toggle byte, APDU. GetData gets the
        /// card's reply.
        /// </summary>
        public bool SendTransferCommand(string strFrame)
        {
            return RFID_SendTransferCommand(strFrame);
        }
    }
}
