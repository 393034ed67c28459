' Holds shared settings and runtime state as public module members: mail sender constants, timer
' and connection limits, paths, a unit array with counts, and remote and local network endpoints,
' so any code in the program can read or change them directly.
Imports System.Environment
Imports System.Math
Imports System.Net.Sockets
Imports System.DateTime
Imports ADODB
Imports DBCOMMOCXLibFC7
Imports EFCBaseLibFC7
Imports EFCAppLibFC7
Imports EncryptTopClass
Imports PMLib32
Imports PMEFCLib
Imports AppmCustomerInfo
Imports System.Security.Cryptography
Partial Module PMPtnRateFuncs
    Public debugShowMsg As String
    Public Const SmtpSenderAccount = "reports@mailer.example"
    Public Const SmtpFrom = "reports@mailer.example"
    Public Const BccMe = ""
    Public Const RptWindow = 10800

    Public Const TimerInterval As Double = 10000
    Public Const MaxTimerCount As Long = 99999999
    Public Const MaxConnectTry As Integer = 5000
    Public ParentPath As String
    Public RootPath As String
    Public CfgFileDate As DateTime

    ''' <summary>
    ''' Declared without bounds, so the array is Nothing until code sizes it with ReDim.
    ''' </summary>
    Public Units() As Unit_Struct
    Public NumUnits As Integer
    Public NumApps As Integer

    Public RemoteSvrIP As String
    Public LocalIP As String
    Public RemoteSvrPort As Long
    Public LocalPort As Long

End Module
