using System;
using System.Text;
using System.Runtime.InteropServices;

namespace RFIDNet
{
    /// <summary>
    /// Tag-it commands of the 13.56 MHz reader. The reader is opened through RFIDCommon; this
    /// class only sends the commands.
    /// </summary>
    public class RFIDTagIt
    {
        [DllImport("RFID.dll")]
        private static extern bool RFID_TagItInventory(StringBuilder pszUid, int nSize);

        [DllImport("RFID.dll")]
        private static extern bool RFID_TagItReadBlock(int nBlock, StringBuilder pszData, int nSize);

        [DllImport("RFID.dll")]
        private static extern bool RFID_TagItWriteBlock(int nBlock, string pszData, StringBuilder pszReply, int nSize);

        //Finds the Tag-it tag in the field and fills its UID
        public bool Inventory(StringBuilder szUid)
        {
            return RFID_TagItInventory(szUid, szUid.Capacity);
        }

        //Fills the block's data as hex
        public bool ReadBlock(int nBlock, StringBuilder szData)
        {
            return RFID_TagItReadBlock(nBlock, szData, szData.Capacity);
        }

        /// <summary>
        /// The data is one block of hex. On success the reply is the block as written.
        /// </summary>
        public bool WriteBlock(int nBlock, string strData, StringBuilder szReply)
        {
            return RFID_TagItWriteBlock(nBlock, strData, szReply, szReply.Capacity);
        }
    }
}
