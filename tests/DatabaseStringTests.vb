''' <summary>
''' Checks connection-string building, including the defaults of 300 seconds and no pooling, and SQL
''' quote doubling, which also trims the input, with its inverse.
''' </summary>
Public Class DatabaseStringTests
    ' Connection string and quote escaping.

    <Fact>
    Public Sub StringaConnessioneEApici()
        Assert.Equal("Data Source=127.0.0.1;Initial Catalog=Anagrafe;User Id=sa;Password=pw;Connect Timeout=300;pooling=false",
                     Databases.CreateStringConnection("127.0.0.1", "Anagrafe", "sa", "pw"))
        Assert.EndsWith("Connect Timeout=30;pooling=true", Databases.CreateStringConnection("127.0.0.1", "Anagrafe", "sa", "pw", 30, True))
        Assert.Equal("D''Annunzio", Databases.SqlInjection(" D'Annunzio "))
        Assert.Equal("D'Annunzio", Databases.SqlInjection_Inverse("D''Annunzio"))
    End Sub
End Class
