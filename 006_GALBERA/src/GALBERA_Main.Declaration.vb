Imports PsionTeklogix.Graphics
Imports PsionTeklogix.Graphics.Drawing2D
Imports PsionTeklogix
Imports System.Drawing
Imports GALBERA.PsionTeklogix.Device
Imports GALBERA.PsionTeklogix.Communications
Imports GALBERA.PsionTeklogix
Imports GALBERA.GPSGlobalVars
Imports System.Windows.Forms


Partial Public Class GALBERA_Main : Inherits Form

#Region " Windows Form Designer generated code "

#End Region

End Class
