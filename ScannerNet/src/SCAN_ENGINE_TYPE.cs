namespace ScannerNet
{
	/// <summary>
	/// the scan engine built into the device, as Scanner.dll reports it
	/// </summary>
	public enum SCAN_ENGINE_TYPE : int
	{
		IMAGER = 0,
		SE_955 = 1,
		SE955I = 2,
		IT4000I = 3,
		SAMSUNG_SE3500SSI = 4,
		LEADTOOLS = 5,
		INTERMEC = 6,
	}
}
