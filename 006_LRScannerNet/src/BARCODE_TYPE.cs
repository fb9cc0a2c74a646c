/*
 * Lists the symbologies a scan result can report as int-backed values 0 to 40 in a fixed order, so
 * an integer code casts straight to its member.
 */
namespace LRScannerNet
{
	/// <summary>
	/// the types of barcode the decoder can read
	/// </summary>
	public enum BARCODE_TYPE : int
	{
		/// <summary>
		/// Numbering starts at zero, so default(BARCODE_TYPE), as held by an unset field, reads as
		/// TYPE_AUSPOST.
		/// </summary>
		TYPE_AUSPOST = 0,
		TYPE_AZTEC = 1,
		TYPE_BPO = 2,
		TYPE_CANADAPOST = 3,
		TYPE_CODABAR = 4,
		TYPE_CODABLOCK_A = 5,
		TYPE_CODABLOCK_F = 6,
		TYPE_CODE11 = 7,
		TYPE_CODE39 = 8,
		TYPE_CODE93 = 9,
		TYPE_CODE128 = 10,
		TYPE_GS1_128 = 11,
		TYPE_DATAMATRIX = 12,
		TYPE_DUTCHPOST = 13,
		TYPE_UPCA = 14,
		TYPE_UPCE = 15,
		TYPE_EAN8 = 16,
		TYPE_EAN13 = 17,
		TYPE_ISXN = 18,
		TYPE_CC_AB = 19,
		TYPE_CC_C = 20,
		TYPE_GS1_DATABAR = 21,
		TYPE_GS1_LIM = 22,
		TYPE_GS1_EXP = 23,
		TYPE_INFOMAIL = 24,
		TYPE_INT25 = 25,
		TYPE_JAPANPOST = 26,
		TYPE_MATRIX2OF5 = 27,
		TYPE_MAXICODE = 28,
		TYPE_MSI = 29,
		TYPE_PDF417 = 30,
		TYPE_MICRO_PDF417 = 31,
		TYPE_PLANET = 32,
		TYPE_PLESSEY = 33,
		TYPE_POSTNET = 34,
		TYPE_QR = 35,
		TYPE_STANDARD2OF5 = 36,
		TYPE_SWEDENPOST = 37,
		TYPE_TELEPEN = 38,
		TYPE_TLC39 = 39,
		/// <summary>
		/// Last and highest member; values run 0 to 40 without gaps, so any int outside that range
		/// names no member.
		/// </summary>
		TYPE_UNKNOWN = 40,
	}
}
