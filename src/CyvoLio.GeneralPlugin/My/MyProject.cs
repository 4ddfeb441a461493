namespace CyvoLio.GeneralPlugin.My
{
	/// <summary>
	///  What VB's My gives the converted code: My.Application, whose Info is the plug-in assembly's,
	///  and My.Computer.
	/// </summary>
	internal static class MyProject
	{
		internal static class Application
		{
			internal static readonly global::Microsoft.VisualBasic.ApplicationServices.AssemblyInfo Info = new global::Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(typeof(MyProject).Assembly);
		}

		internal static readonly global::Microsoft.VisualBasic.Devices.Computer Computer = new global::Microsoft.VisualBasic.Devices.Computer();
	}
}
