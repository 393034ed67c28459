/*
 * Runs a service whose timer checks the licence and then calls SimuTick, which writes a new sine
 * value to each configured input tag through EFC21Dll.DbCommOcxFC7. The constructor must run
 * first, since it builds the shared static file paths and binds that connection object.
 */
using System;
using System.IO;
using static PMPtnSimu.PMPtnSimuFuncs;

namespace PMPtnSimu
{
	/// <summary>
	/// The simulation service: while DEBUG=T in PMDataCollect.cfg, each tick writes sine values
	/// to the output tags of PMPtnSimu.cfg in the RTDB.
	/// </summary>
	public class PMPtnSimu : System.ServiceProcess.ServiceBase
	{
		private readonly System.Timers.Timer Timer1 = new System.Timers.Timer(TimerInterval);
		private bool ServiceStopping;

		public static void Main()
		{
			System.ServiceProcess.ServiceBase.Run(new System.ServiceProcess.ServiceBase[] { new PMPtnSimu() });
		}

		public PMPtnSimu()
		{
			ServiceName = "PMPtnSimu";
			ParentPath = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar) + Path.DirectorySeparatorChar;
			// Goes one directory up from ParentPath: /a/b/ gives /a/b, then /a, so RootPath is
			// /a/.
			RootPath = Path.GetDirectoryName(Path.GetDirectoryName(ParentPath)) + Path.DirectorySeparatorChar;
			MsgFileName = ParentPath + MsgFileName;
			CfgFileName = ParentPath + CfgFileName;
			DataCfgFileName = ParentPath + DataCfgFileName;
			EncryptLic.RootPath = ParentPath;
			EFC21Dll.DbCommOcxFC7 = DbCom;
			Timer1.Elapsed += Timer1_Elapsed;
		}

		protected override void OnStart(string[] args)
		{
			ServiceStopping = false;
			PMDll.WriteMsgFile(MsgFileName, "  ======   Start up  =======  ");
			Timer1.Start();
		}

		protected override void OnStop()
		{
			ServiceStopping = true;
			Timer1.Stop();
		}

		private void Timer1_Elapsed(object sender, System.Timers.ElapsedEventArgs e)
		{
			// Stopped while the tick runs so ticks cannot overlap; returning on ServiceStopping
			// leaves it stopped.
			Timer1.Stop();
			if (ServiceStopping)
				return;
			try
			{
				long flg = EncryptLic.VerifyLics();
				// Any other result is logged as the reference number, and that tick does no
				// simulation work.
				if (flg != 100100)
					PMDll.WriteMsgFile(MsgFileName, "Error: License is not valid !! reference no. " + flg);
				else
					SimuTick();
			}
			catch (Exception)
			{
				PMDll.WriteMsgFile(MsgFileName, "Error: Timer sub exit abnormally.");
			}
			Timer1.Start();
		}

		/// <summary>The tick's work behind the licence check.</summary>
		public static void SimuTick()
		{
			// Wraps after reaching the limit: with MaxTimerCount 3 the counter runs 0, 1, 2, 3, 0.
			TimerCounter = TimerCounter >= MaxTimerCount ? 0 : TimerCounter + 1;
			SimuEnable = GetSimuEnableSts();
			if (!SimuEnable)
				return;
			ReadSimuCfg();
			CheckEFC21Connect();
			for (int m = 0; m < NumMdl; m++)
				for (int i = 0; i < Mdl[m].NumInput; i++)
				{
					// Taken by ref so the new phase and values are stored in the array element,
					// letting the next tick carry on from this phase.
					ref Simu pv = ref Mdl[m].PvSimu[i];
					pv.Phase = CalcPhase(pv.Phase, TimerInterval, pv.Period);
					pv.LastVal = pv.Value;
					pv.Value = CalcSine(pv.AmplitudeLow, pv.Amplitude, pv.Phase, pv.NoisePerct);
					EFC21Dll.DbCommOcxFC7.SetData(pv.Tag, pv.Value);
				}
			PMDll.WriteMsgFile(MsgFileName, "Simulation values written: " + NumMdl + " models, counter " + TimerCounter);
		}
	}
}
