Partial Class IMSManifestGenerator
    Inherits System.Windows.Forms.Form

End Class
