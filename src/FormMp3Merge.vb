Public Class FormMp3Merge
End Class
