namespace ImagerNet
{
	/// <summary>
	/// called when the imager has decoded a barcode during IQ imaging
	/// </summary>
	public delegate void ImagerDataDelegate(object sender, ImagerDataArgs e);
}
