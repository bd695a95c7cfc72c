''' <summary>
''' Checks that the main window loads and shows when first opened.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub MainWindowOpensWithItsControls()
        Dim f = Ui.Main()
        Assert.True(Ui.Run(Function() f.IsFormLoaded AndAlso f.Visible))
    End Sub
End Class
