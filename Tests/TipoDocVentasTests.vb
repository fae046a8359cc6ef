''' <summary>
''' The delivery note, order and quote saves (TipoDoc_Ventas) as Form10's Button2 calls
''' them, with no database behind them.
''' </summary>
Public Class TipoDocVentasTests
    <Fact>
    Public Sub GuardarSinBaseDeDatos_Devuelve1000YDejaElError()
        ' The grid's table has the columns of the view ALMEDOR_PRODSERVFACL; DT_CLIE those of SACLIE
        ' that the saves read.
        Dim Items As New DataTable
        ' These are the grid columns the saves read; the single row fills only CodClie, CodItem
        ' and Descrip1.
        For Each Columna In ("CodClie,CodItem,Descrip1,Descrip2,Descrip3,Descrip4,Descrip5,Descrip6,Descrip7,Descrip8,Descrip9,Descrip10," &
                             "CodMeca,CodVend,Refere,Cantidad,Unidad,ExistAnt,ExistAntU,Factor,Costo,PriceO,MtoTaxO,Precio,Descto,MtoTax," &
                             "TotalItem,CodTaxs,EsServ,EsUnid,EsExento,UsaServ,DEsComp,EsMonedaRef,NroUnico,CodFacL,NroLinea").Split(","c)
            Items.Columns.Add(Columna)
        Next
        Items.Rows.Add("C1", "P1", "Producto")
        Dim Clientes As New DataTable
        For Each Columna In "CodClie,Descrip,ID3,Direc1,Direc2,Telef,Email,TipoCli".Split(","c)
            Clientes.Columns.Add(Columna)
        Next
        Clientes.Rows.Add("C1", "Cliente Uno", "J-1", "", "", "", "", "0")
        Dim Grid As New DataGridView With {.DataSource = Items}
        Dim Panel As New Panel, Barra As New ProgressBar, L1 As New Label, L2 As New Label, L3 As New Label, B1 As New Button, B2 As New Button
        ' Each save gets the same clients, grid and progress controls, and differs only in its
        ' save method and the letter passed to it.
        Dim Guardar As Func(Of Integer)() = {
            Function() TELVINO.TipoDoc_Ventas.GuardarSAFACT_NTE(Clientes, Grid, "C", Panel, Barra, L1, L2, L3, B1, B2),
            Function() TELVINO.TipoDoc_Ventas.GuardarSAFACT_PED(Clientes, Grid, "E", Panel, Barra, L1, L2, L3, B1, B2),
            Function() TELVINO.TipoDoc_Ventas.GuardarSAFACT_PRE(Clientes, Grid, "F", Panel, Barra, L1, L2, L3, B1, B2)}
        For Each G In Guardar
            ' L3 is cleared before each save, so the error text asserted afterwards is the one
            ' this save wrote.
            L3.Text = ""
            Using D As New Dialogos()
                ' Without a database each save is expected to return 1000 after the no-connection
                ' message box, which Dialogos answers.
                Assert.Equal(1000, G())
                Assert.Contains("Sin conexión a base de datos", D.Textos)
            End Using
            Assert.Equal("A ocurrido un error por favor presione aceptar y continue", L3.Text)
        Next
    End Sub
End Class
