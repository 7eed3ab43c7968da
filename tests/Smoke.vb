''' <summary>
''' Loads the library's resource class by reflection and checks that its non-public drive_network
''' property returns a value.
''' </summary>
Public Class SmokeTests
    <Fact>
    Public Sub Resources()
        Dim t = GetType(SyveRen.clsPartitaIVA).Assembly.GetType("SyveRen.My.Resources.Resources")
        Dim bmp = t.GetProperty("drive_network", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        Assert.NotNull(bmp)
    End Sub
End Class
