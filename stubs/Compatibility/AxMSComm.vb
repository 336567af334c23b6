' Stand-in for the MSComm ActiveX control (AxMSCommLib.AxMSComm): there is no COM here. The program
' talks to its port through a SerialPort; this only takes what the designer sets, and stays hidden
' at run time as the ActiveX control did.
Namespace AxMSCommLib

    Public Class AxMSComm
        Inherits Control
        Implements ISupportInitialize

        Public Property OcxState As AxHost.State

        Public Sub New()
            Visible = False
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
