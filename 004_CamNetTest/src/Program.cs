using System;
using System.Windows.Forms;

namespace CamNetTest
{
	/// <summary>
	/// Program에 대한 요약 설명입니다.
	/// </summary>
	static class Program
	{
		/// <summary>
		/// 해당 응용 프로그램의 주 진입점입니다.
		/// </summary>
		[MTAThread()]
		static void Main()
		{
			// Runs Form_Cam's message loop; the process ends when that window closes.
			Application.Run(new Form_Cam());
		}
	}
}
