namespace PMPtnSimu.My
{
	/// <summary>The part of Visual Basic's My that PMPtnSimuFuncs calls.</summary>
	internal static class MyProject
	{
		internal static Microsoft.VisualBasic.Devices.Computer Computer { get; } = new Microsoft.VisualBasic.Devices.Computer();
	}
}
