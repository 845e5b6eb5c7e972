Imports Microsoft.VisualBasic.ControlChars
Imports Xml = System.Xml
Imports DirectoryServices = System.DirectoryServices
Imports IO = System.IO
Imports Security = System.Security
Imports Text = System.Text

Partial Class IMSManifestGenerator
    Inherits System.Windows.Forms.Form

#Region " Designer-Declared Events "

#End Region

End Class
