''' <summary>
''' The public reads of the modules that no screen here calls, with no database behind them.
''' </summary>
Public Class ConsultasTests
    <Fact>
    Public Sub MostrarMesCurso_SinBaseDeDatosMuestraElAvisoYSigue()
        TELVINO.Conex.ConxSQL = Nothing
        Using D As New Dialogos()
            TELVINO.Conex.MostrarMesCurso()
            Assert.Contains("Sin conexión a base de datos", D.Textos)
        End Using
    End Sub
End Class
