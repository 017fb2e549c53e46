Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports Microsoft.DirectX.DirectSound

Partial Friend Class frmTransceiver
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

#End Region

End Class
