/*
 * Simulates process values as noisy sine waves between a low and a high bound, using a plain-text
 * key=value configuration and shared static state. ReadSimuCfg fills the Mdl array with models,
 * each holding its own Simu entries, and sets each entry's starting phase. CalcPhase then advances
 * a phase by one interval, and CalcSine turns a phase into a value. GetSimuEnableSts reads a DEBUG
 * flag from a second file, and CheckEFC21Connect reconnects to a remote server when its status is
 * down. Both readers reparse only when a file's last write time differs from the stored date, and
 * the readers and the connect check log their failures to MsgFileName instead of throwing.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace PMPtnSimu
{
	internal static class PMPtnSimuFuncs
	{
		/// <summary>
		/// One simulated output. Phase is the current angle in degrees and starts at PhaseShift.
		/// The value swings between AmplitudeLow and Amplitude, and NoisePerct is a percent of that
		/// span.
		/// </summary>
		public struct Simu
		{
			public double Phase;
			public double PhaseShift;
			public double Amplitude;
			public double AmplitudeLow;
			public double NoisePerct;
			public double Period;
			public double LastVal;
			public double Value;
			public string Tag;
		}

		public struct Model
		{
			public string NameMdl;
			public int NumInput;
			/// <summary>
			/// ReadSimuCfg sizes this to NumInput + 1 entries.
			/// </summary>
			public Simu[] PvSimu;
		}

		public static string debugShowMsg;

		public static AppmCustomerInfo.Records CustomerInfo = new AppmCustomerInfo.Records();
		public static EncryptTopClass.Simple3Des EncryptLic = new EncryptTopClass.Simple3Des();

		public static PMLib32.PMLib PMDll = new PMLib32.PMLib();
		public static PMEFC.PMEFC_Funcs EFC21Dll = new PMEFC.PMEFC_Funcs();
		public static DBCOMMOCXLibFC7.DbCommOcxFC7 DbCom = new DBCOMMOCXLibFC7.DbCommOcxFC7();

		public static string MsgFileName = "PMPtnSimu.dbg";
		public static string ParentPath;
		public static string RootPath;
		public static string CfgFileName = "PMPtnSimu.cfg";
		public static string DataCfgFileName = "PMDataCollect.cfg";
		public static System.DateTime CfgFileDate;
		public static System.DateTime DataCfgFileDate;

		public const double TimerInterval = 20000d;
		public const long MaxTimerCount = 99999999L;
		public const int MaxConnectTry = 5000;
		public static long TimerCounter = 0L;

		public static bool FirstRun = true;

		public static string NameProject;
		public static int NumMdl = 0;
		public static bool SimuEnable = false;
		public static string RemoteSvrIP;
		public static string LocalIP;
		public static long RemoteSvrPort;
		public static long LocalPort;
		public static int EFC21ConnectCount = 0;
		/// <summary>
		/// Static initializers run in textual order, so CustomerInfo must stay declared above this
		/// line or it would still be null when MaxMdlNum is read.
		/// </summary>
		public static Model[] Mdl = new Model[CustomerInfo.MaxMdlNum + 1];

		/// <summary>
		/// Returns the DEBUG flag from the data config: "T" means true and any other value means
		/// false. It returns the current SimuEnable when the file's write time matches
		/// DataCfgFileDate, when no DEBUG line exists, or when reading fails. It does not assign
		/// SimuEnable itself.
		/// </summary>
		public static bool GetSimuEnableSts()
		{
			bool simuEnableSts = SimuEnable;
			try
			{
				var fInfo = My.MyProject.Computer.FileSystem.GetFileInfo(DataCfgFileName);
				if (System.DateTime.Compare(fInfo.LastWriteTime, DataCfgFileDate) != 0)
				{
					string fContent = My.MyProject.Computer.FileSystem.ReadAllText(DataCfgFileName);
					foreach (string ln in Strings.Split(fContent, "\r\n"))
					{
						string[] keyVal = Strings.Split(ln, "=");
						// Only the first DEBUG line counts. A DEBUG line without "=" throws on
						// keyVal[1], and the catch then returns the prior SimuEnable.
						if (string.CompareOrdinal(keyVal[0], "DEBUG") == 0)
						{
							if (string.CompareOrdinal(keyVal[1], "T") == 0)
								simuEnableSts = true;
							else
							{
								simuEnableSts = false;
							}
							break;
						}
					}
				}
			}
			catch (System.Exception ex)
			{
				PMDll.WriteMsgFile(MsgFileName, "Error: GetSimuEnableSts function failed !" + DataCfgFileName + " " + Conversions.ToString(DataCfgFileDate));
			}

			return simuEnableSts;
		}

		/// <summary>
		/// Advances a phase in degrees by intervalTimer / periodSine of a full turn. Example: 350 +
		/// 20000 * 360 / 100000 = 422, which wraps to 62, and -30 becomes 330. A zero periodSine
		/// makes the result NaN.
		/// </summary>
		public static double CalcPhase(double currentPhase, double intervalTimer, double periodSine)
		{
			double calcPhase = currentPhase + intervalTimer * 360d / periodSine;
			// Any result above 360 or below 0 wraps into [0, 360), so the part past 360 is kept;
			// exactly 360 is kept.
			return Conversions.ToDouble(Interaction.IIf(calcPhase > 360d | calcPhase < 0d, (calcPhase % 360d + 360d) % 360d, calcPhase));
		}

		/// <summary>
		/// Checks the link once per call. When it is down, this logs, disconnects, tries one
		/// reconnect and counts the attempt; when it is up, EFC21ConnectCount goes back to 0.
		/// </summary>
		public static void CheckEFC21Connect()
		{
			Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();

			try
			{
				if (!EFC21Dll.EFC21_GetConnectStatus())
				{
					PMDll.WriteMsgFile(MsgFileName, "Error:EforceCon Svr is not connected. Try times=" + Conversions.ToString(EFC21ConnectCount));
					EFC21Dll.EFC21_Disconnect();
					// A return above 0 counts as success. LocalPort, FirstRun and TimerCounter are
					// passed by ref, so the call can change the shared values.
					if (EFC21Dll.EFC21_Connect(RemoteSvrIP, RemoteSvrPort, LocalIP, ref LocalPort, ref FirstRun, ref TimerCounter) > 0)
						PMDll.WriteMsgFile(MsgFileName, "Found EforceCon Svr and connecting.");
					else
					{
						PMDll.WriteMsgFile(MsgFileName, "Error: Connect to EforceCon Svr failed: " + RemoteSvrIP);
					}
					// Counted whether or not the reconnect succeeded; an overflow here would throw
					// into the catch.
					EFC21ConnectCount = checked(EFC21ConnectCount + 1);
				}
				else
				{
					PMDll.WriteMsgFile(MsgFileName, "\r\nEforceCon Svr connect status is good.");
					EFC21ConnectCount = 0;
				}
			}
			catch (System.Exception ex)
			{
				PMDll.WriteMsgFile(MsgFileName, "Error: sub CheckEFC21Connect failed.");
			}
		}

		/// <summary>
		/// Returns true only when the file changed and parsed fully. It returns false when the file
		/// is unchanged or on any error; after an error CfgFileDate is not updated, so the next
		/// call reparses, and models read so far stay partly loaded.
		/// </summary>
		public static bool ReadSimuCfg()
		{
			bool readSimuCfg = false;
			int i = 0;
			try
			{
				var fInfo = My.MyProject.Computer.FileSystem.GetFileInfo(CfgFileName);
				if (System.DateTime.Compare(fInfo.LastWriteTime, CfgFileDate) != 0)
				{
					string fContent = My.MyProject.Computer.FileSystem.ReadAllText(CfgFileName);
					var lines = Strings.Split(fContent, "\r\n");

					// NAME lines count models from 1 again on each reload.
					NumMdl = 0;
					bool hiVersionCfg = false;
					foreach (string ln in lines)
					{
						var pair = Strings.Split(ln, "=");
						string key = pair[0];
						if (string.CompareOrdinal(key, "PRJNAME") == 0)
							NameProject = pair[1];
						else if (string.CompareOrdinal(key, "REMOTESERVERIP") == 0)
								RemoteSvrIP = pair[1];
						else if (string.CompareOrdinal(key, "REMOTESERVERPORT") == 0)
							RemoteSvrPort = Conversions.ToLong(pair[1]);
						else if (string.CompareOrdinal(key, "LOCALIP") == 0)
							LocalIP = pair[1];
						else if (string.CompareOrdinal(key, "LOCALPORT") == 0)
							LocalPort = Conversions.ToLong(pair[1]);
						else if (string.CompareOrdinal(key, "debugShowMsg") == 0)
						{ debugShowMsg = pair[1]; hiVersionCfg = true; }
						else if (string.CompareOrdinal(key, "NAME") == 0)
						{
							// Lines must come in the order NAME, OUTPUT_NO, then OUT lines. An
							// OUTPUT_NO or OUT line before any NAME indexes Mdl[-1] and throws,
							// and so does a NAME past the array's length.
							NumMdl = checked(NumMdl + 1);
							Mdl[NumMdl - 1].NameMdl = pair[1];
						}
						else if (string.CompareOrdinal(key, "OUTPUT_NO") == 0)
						{
							Mdl[NumMdl - 1].NumInput = Conversions.ToInteger(pair[1]);
							Mdl[NumMdl - 1].PvSimu = new Simu[checked(Mdl[NumMdl - 1].NumInput + 1)];
							// Restarting i makes each model's OUT lines fill its PvSimu from index
							// 0.
							i = 0;
						}
						else if (string.CompareOrdinal(Strings.Left(pair[0], 3), "OUT") == 0)
						{
							// The fields are tag, high amplitude, period, phase shift, noise
							// percent and an optional low amplitude. Example:
							// "OUT1=T1,80,600,90,5" has UBound 4, so AmplitudeLow is 0 and Phase
							// starts at 90.
							var val = Strings.Split(pair[1], ",");
							Mdl[NumMdl - 1].PvSimu[i].Tag = val[0];
							Mdl[NumMdl - 1].PvSimu[i].Amplitude = Conversions.ToDouble(val[1]);
							Mdl[NumMdl - 1].PvSimu[i].Period = Conversions.ToDouble(val[2]);
							Mdl[NumMdl - 1].PvSimu[i].PhaseShift = Conversions.ToDouble(val[3]);
							Mdl[NumMdl - 1].PvSimu[i].NoisePerct = Conversions.ToDouble(val[4]);
							if (Information.UBound(val, 1) < 5)
								Mdl[NumMdl - 1].PvSimu[i].AmplitudeLow = 0d;
							else
							{
								Mdl[NumMdl - 1].PvSimu[i].AmplitudeLow = Conversions.ToDouble(val[5]);
							}
							Mdl[NumMdl - 1].PvSimu[i].Phase = Mdl[NumMdl - 1].PvSimu[i].PhaseShift;
							i = checked(i + 1);
						}
					}
					if (hiVersionCfg)
						PMDll.WriteMsgFile(MsgFileName, "Expert Version is ver. 5.6 and above\r\ndebug show flag = " + debugShowMsg);
					else
					{
						PMDll.WriteMsgFile(MsgFileName, "Expert Version is ver. 5.5 and below\r\ndebug show flag = " + debugShowMsg);
					}
					// Stored only after a full parse, so an unchanged file is skipped next time.
					CfgFileDate = fInfo.LastWriteTime;
					PMDll.WriteMsgFile(MsgFileName, "Load cfg file successfully: " + CfgFileName + " " + Conversions.ToString(CfgFileDate));
					readSimuCfg = true;
				}
			}
			catch (System.Exception ex)
			{
				PMDll.WriteMsgFile(MsgFileName, "Error: ReadSimuCfg function !");
			}

			return readSimuCfg;
		}


		/// <summary>
		/// Maps sin(phase in degrees) from [-1, 1] onto [amplitudeLow, amplitude]. It then adds
		/// noise of up to half of noise percent of the span in either direction, since Rnd lies in
		/// [0, 1). Example: low 20, high 80 and phase 270 give about 20, and noise 10 adds between
		/// -3 and +3, so a result can pass the bounds.
		/// </summary>
		public static double CalcSine(double amplitudeLow, double amplitude, double phase, double noise)
		{
			double retSine;
			retSine = (amplitude - amplitudeLow) * (System.Math.Sin(phase * 3.1415926 / 180d) + 1d) / 2d + amplitudeLow;
			double noiseVal = (amplitude - amplitudeLow) * noise / 100d * (Microsoft.VisualBasic.VBMath.Rnd() - 0.5d);
			retSine += noiseVal;
			return retSine;
		}
	}
}
