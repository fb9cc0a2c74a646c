namespace RFIDNet
{
	/// <summary>
	/// the radio of the reader module, as Open and GetRadioType report it
	/// </summary>
	public enum RFID_TYPE : int
	{
		RFID_TYPE_NONE = 0,
		RFID_TYPE_13p56Mhz = 1,
		RFID_TYPE_125Khz = 2,
		/// <summary>
		/// Second names of the same radios. The 13.56 MHz radio is the one that reads ISO 14443 A
		/// tags, so RF_ISO_14443_A names it too.
		/// </summary>
		RFID_13_56MHZ = RFID_TYPE_13p56Mhz,
		RFID_125KHZ = RFID_TYPE_125Khz,
		RF_ISO_14443_A = RFID_TYPE_13p56Mhz,
	}
}
