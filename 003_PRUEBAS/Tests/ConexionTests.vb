''' <summary>
''' Checks that the helper's connection string names the loopback data source and BDVENTAS catalog.
''' </summary>
Public Class ConexionTests
    <Fact>
    Public Sub DevuelveLaCadenaDelArchivoDrabevio()
        Dim cadena As String = New ClsHelper().DevolverCadenaConexionCsa()
        Assert.Contains("Data Source=127.0.0.1", cadena)
        Assert.Contains("Initial Catalog=BDVENTAS", cadena)
    End Sub
End Class
