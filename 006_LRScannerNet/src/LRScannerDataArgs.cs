using System;

namespace LRScannerNet
{
	/// <summary>
	/// Summary description for LRScannerDataArgs.
	/// </summary>
	public class LRScannerDataArgs : EventArgs
	{
		/// <summary>
		/// the barcode data
		/// </summary>
		public string data;
		/// <summary>
		/// the type of barcode that was scanned
		/// </summary>
		public BARCODE_TYPE barcode_type;
	}
}
