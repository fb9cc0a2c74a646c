namespace LRScannerNet
{
	/// <summary>
	/// the device models the decoder can run on
	/// </summary>
	public enum SCAN_DEVICE_TYPE : int
	{
		DEVICE_M3SKY = 0,
		DEVICE_M3SKYSAM = 1,
		DEVICE_MM3 = 2,
		DEVICE_M3ORANGE = 3,
		DEVICE_M3SMART_CE = 4,
		DEVICE_M3SMART_WM = 5,
		DEVICE_M3GREEN = 6,
		DEVICE_M3T = 7,
		DEVICE_M3POS = 8,
		DEVICE_M3ORANGEPLUS = 9,
		DEVICE_M3ORANGEPLUS_CE = 10,
		DEVICE_M3BLACK = 11,
		DEVICE_M3UL10_CE = 12,
		/// <summary>
		/// DEVICE_UNKNOWN is last, at 13. Keep existing model numbers fixed and give new models
		/// explicit values.
		/// </summary>
		DEVICE_UNKNOWN = 13,
	}
}
