' Stand-in for the ActiveX wrapper AxDBCOMMOCXLibFC7.AxDbCommOcxFC7 of the plant real-time
' database (RTDB) client, placed on forms by 004 and 013. It derives from Control (a class
' derived from AxHost throws under Mono when its form is shown) and hands every call to a
' DBCOMMOCXLibFC7.DbCommOcxFC7, which talks to the server stand-in stubs/RTDBServer.
Namespace AxDBCOMMOCXLibFC7

    Public Class AxDbCommOcxFC7
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        Private ReadOnly ocx As New DBCOMMOCXLibFC7.DbCommOcxFC7()

        ' The designer hands in the form's saved state (Nothing when the .resx has none).
        Public Property OcxState As AxHost.State

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        Public ReadOnly Property IsConnected As Boolean
            Get
                Return ocx.IsConnected
            End Get
        End Property

        Public Function OpenRemoteConnect(ByVal ip As String, ByVal port As Integer, ByVal text As String, ByVal key As Integer) As Integer
            Return ocx.OpenRemoteConnect(ip, port, text, key)
        End Function

        Public Function OpenLocalConnect() As Integer
            Return ocx.OpenLocalConnect()
        End Function

        Public Sub CloseConnect()
            ocx.CloseConnect()
        End Sub

        Public Function GetStatus() As Integer
            Return ocx.GetStatus()
        End Function

        Public Function GetData(ByVal tag As String) As Object
            Return ocx.GetData(tag)
        End Function

        Public Function GetHisData(ByVal fromTime As Date, ByVal toTime As Date, ByVal count As Integer, ByVal tag As String) As Object
            Return ocx.GetHisData(fromTime, toTime, count, tag)
        End Function

        Public Sub SetData(ByVal tag As String, ByVal value As Object)
            ocx.SetData(tag, value)
        End Sub

        Public Function GetAllTagCount() As Integer
            Return ocx.GetAllTagCount()
        End Function

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then ocx.CloseConnect()
            MyBase.Dispose(disposing)
        End Sub

    End Class

End Namespace
