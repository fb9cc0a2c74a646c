namespace LRScannerNet
{
	/// <summary>
	/// called when data has been read from a barcode scan
	/// </summary>
	public delegate void LRScannerDataDelegate(object sender, LRScannerDataArgs e);
}
