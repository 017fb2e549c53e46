Option Strict Off
Option Explicit On
Imports System.Drawing

Imports System.Security.Cryptography

Imports System.Windows.Forms.VisualStyles

Imports System.Threading.Thread

Partial Friend Class frmTransceiver
    Inherits System.Windows.Forms.Form

#Region "Member Variables"

    'external Objekts
#End Region
End Class
