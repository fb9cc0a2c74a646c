namespace RFIDNet
{
	/// <summary>
	/// what SoundPlay gives: a sound or a vibration (SILENT gives nothing)
	/// </summary>
	public enum SOUND_MODE : int
	{
		SILENT = 0,
		SOUND_ONE = 1,
		SOUND_TWO = 2,
		SOUND_BEEP = 3,
		MODE_SONG3 = 4,
		VIBRATION_ONE = 5,
		VIBRATION_TWO = 6,
		/// <summary>
		/// The read-success sound and the tag-detect vibration are the first sound and the first
		/// vibration.
		/// </summary>
		SOUND_SUCCESS = SOUND_ONE,
		SOUND_RFID_DETECT = VIBRATION_ONE,
	}
}
