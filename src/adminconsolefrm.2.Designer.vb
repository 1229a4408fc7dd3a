<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class adminconsolefrm
    Inherits System.Windows.Forms.Form

End Class
