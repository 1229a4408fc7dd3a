<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class chatfrm
    Inherits System.Windows.Forms.Form

End Class
