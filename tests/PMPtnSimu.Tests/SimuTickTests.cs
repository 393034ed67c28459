/*
 * Drives SimuTick directly against an in-process RTDB server, pointing the shared static config
 * paths at a temporary folder and reading the tag back over a separate connection.
 */
using System;
using System.IO;
using Xunit;
using static PMPtnSimu.PMPtnSimuFuncs;

// The simulation tick's work, behind the licence check, against the RTDB server stand-in.
public class SimuTickTests : IDisposable
{
	private readonly RTDBServer.Server srv = new RTDBServer.Server();
	private readonly string dir = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());

	public SimuTickTests()
	{
		srv.Start(0, 0);
		Directory.CreateDirectory(dir);
		// Run for its effects on the statics; the paths are set afterwards because the constructor
		// prefixes them with the service folder.
		new PMPtnSimu.PMPtnSimu();
		MsgFileName = Path.Combine(dir, "PMPtnSimu.dbg");
		CfgFileName = Path.Combine(dir, "PMPtnSimu.cfg");
		DataCfgFileName = Path.Combine(dir, "PMDataCollect.cfg");
		// The config aims the service at the server's actual port, read back after Start.
		File.WriteAllText(CfgFileName, "PRJNAME=P\r\nREMOTESERVERIP=127.0.0.1\r\nREMOTESERVERPORT=" + srv.TcpPort +
			"\r\nLOCALIP=127.0.0.2\r\nLOCALPORT=0\r\ndebugShowMsg=F\r\n\r\n[MODEL]\r\nNAME=U1_FAN\r\nOUTPUT_NO=1\r\nOUT1=U1\\FAN_PC1.PV,30,80000,0,0,10\r\n\r\n[END]");
	}

	public void Dispose()
	{
		EFC21Dll.EFC21_Disconnect();
		srv.Stop();
		Directory.Delete(dir, true);
	}

	private object ReadTag()
	{
		// A fresh connection reads the value as stored on the server, not through the service's
		// own connection object.
		var c = new DBCOMMOCXLibFC7.DbCommOcxFC7();
		c.OpenRemoteConnect("127.0.0.1", srv.TcpPort, "", 0);
		return c.GetData("U1\\FAN_PC1.PV");
	}

	[Fact]
	public void WritesSineValuesWhenDebugIsOn()
	{
		File.WriteAllText(DataCfgFileName, "DEBUG=T\r\n");
		PMPtnSimu.PMPtnSimu.SimuTick();
		Assert.Equal(30d, (double)((object[])ReadTag())[0], 4);
		PMPtnSimu.PMPtnSimu.SimuTick();
		Assert.Equal(20d, (double)((object[])ReadTag())[0], 4);
		// Three more steps of 90 take the phase past 360 to 90 again, so the sine goes on at 30.
		for (int tick = 0; tick < 3; tick++)
			PMPtnSimu.PMPtnSimu.SimuTick();
		Assert.Equal(30d, (double)((object[])ReadTag())[0], 4);
	}

	[Fact]
	public void WritesNothingWhenDebugIsOff()
	{
		File.WriteAllText(DataCfgFileName, "DEBUG=F\r\n");
		PMPtnSimu.PMPtnSimu.SimuTick();
		// Null means the tag was never written, since SimuTick returns before any write when DEBUG
		// is F.
		Assert.Null(ReadTag());
	}
}
