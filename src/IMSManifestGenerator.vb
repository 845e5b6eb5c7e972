Option Strict On
Option Explicit On

Partial Public Class IMSManifestGenerator
    Inherits System.Windows.Forms.Form

End Class
