<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMp3Merge
    Inherits IconForm
End Class
