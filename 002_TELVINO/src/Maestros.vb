''' <summary>
''' Reads rows from the catalog tables SAVEND, SAMECA, SAOPER, SAZONA, SAPROD, SASERV, SAINSTA,
''' SACLIE, SATAXES and SADEPO into DataTables. Every public function follows the same path.
''' Optional WHERE fragments are added to a fixed SELECT only when their input is non-empty. Then
''' Conexion is called, the shared cmd is rebuilt on cnn with its parameters bound, and a
''' SqlDataAdapter fills the table. The product and service queries share ListaInstancias, which
''' turns a comma-separated code list into numbered parameters. Failures are caught, shown in a
''' message box and returned as Nothing, so callers must check for Nothing before using the result.
''' </summary>
Module Maestros
    Public TipoCamb_ModNuev As String
    Public Seleccion As String

#Region "Funciones Tablas"

    ''' <summary>
    ''' Returns SAVEND rows. An empty CodVend_F or Filtro_F drops that condition, so passing both
    ''' empty returns the whole table, and passing both ANDs an exact code match with the prefix
    ''' search.
    ''' </summary>
    Public Function MostrarVendedores(ByRef CodVend_F As String, Filtro_F As String) As DataTable
        Dim Where As String = ""
        Dim Filtro As String = ""

        ' In VB, comparing a string with "" is also true for Nothing, so a Nothing filter skips
        ' the clause just as an empty one does.
        If Filtro_F <> "" Then
            Filtro = "AND (Descrip LIKE @Filtro OR CodVend LIKE @Filtro) "
        End If

        If CodVend_F <> "" Then
            Where = "AND CodVend=@CodVend "
        End If

        Try
            ' Conexion runs before cnn is attached to the command. cmd is shared at module level
            ' and is replaced on every call, so it holds the last query built.
            Conexion()
            ' The (1=1) lets every optional fragment start with AND, whichever of them are
            ' present.
            cmd = New SqlClient.SqlCommand("SELECT * FROM SAVEND WHERE (1=1) " + Where + Filtro)
            cmd.Connection = cnn
            ' Both parameters are bound even when their fragment is absent. The appended "%" makes
            ' a prefix pattern: "AB" becomes "AB%", which matches "ABC" but not "XAB".
            cmd.Parameters.AddWithValue("@Filtro", Filtro_F & "%")
            ' If(...) maps Nothing to "", so the parameter is never given a null value.
            cmd.Parameters.AddWithValue("@CodVend", If(CodVend_F, ""))
            ' For a SELECT, ExecuteNonQuery returns -1, which converts to True, so the fill branch
            ' is taken. The statement is then run again by Fill.
            If cmd.ExecuteNonQuery Then
                Using tblVendedores As DataTable = New DataTable
                    Using cdaVendedores = New SqlClient.SqlDataAdapter(cmd)
                        cdaVendedores.Fill(tblVendedores)
                        Return tblVendedores
                    End Using
                End Using
            End If
            Return Nothing
        Catch ex As Exception
            ' This handler shows a fixed text instead of ex.Message, so the database error itself
            ' is not displayed here.
            MsgBox("Error al ejecutar Query MostrarNiveles", MsgBoxStyle.Information, "Alerta de comando")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as MostrarVendedores, applied to SAMECA and keyed by CodMeca.
    ''' </summary>
    Public Function MostrarServidores(ByRef CodMeca_F As String, Filtro_F As String) As DataTable
        Dim Where As String = ""
        Dim Filtro As String = ""

        If Filtro_F <> "" Then
            Filtro = "AND (Descrip LIKE @Filtro OR CodMeca LIKE @Filtro) "
        End If

        If CodMeca_F <> "" Then
            Where = "AND CodMeca=@CodMeca "
        End If

        Try
            Conexion()
            cmd = New SqlClient.SqlCommand("SELECT * FROM SAMECA WHERE (1=1) " + Where + Filtro)
            cmd.Connection = cnn
            cmd.Parameters.AddWithValue("@Filtro", Filtro_F & "%")
            cmd.Parameters.AddWithValue("@CodMeca", If(CodMeca_F, ""))
            If cmd.ExecuteNonQuery Then
                Using tblMecanicos As DataTable = New DataTable
                    Using cdaMecanicos = New SqlClient.SqlDataAdapter(cmd)
                        cdaMecanicos.Fill(tblMecanicos)
                        Return tblMecanicos
                    End Using
                End Using
            End If
            Return Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Mostrar servidores!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same pattern applied to SAOPER, keyed by CodOper, with the filter searching CodOper and
    ''' Descrip.
    ''' </summary>
    Public Function MostrarTiposOperacion(ByRef CodOper_F As String, Filtro_F As String) As DataTable
        Dim Where As String = ""
        Dim Filtro As String = ""

        If Filtro_F <> "" Then
            Filtro = "AND (CodOper LIKE @Filtro OR Descrip LIKE @Filtro) "
        End If

        If CodOper_F <> "" Then
            Where = "AND CodOper=@CodOper "
        End If

        Try
            Conexion()
            cmd = New SqlClient.SqlCommand("SELECT * FROM SAOPER WHERE (1=1) " + Where + Filtro)
            cmd.Connection = cnn
            cmd.Parameters.AddWithValue("@Filtro", Filtro_F & "%")
            cmd.Parameters.AddWithValue("@CodOper", If(CodOper_F, ""))
            If cmd.ExecuteNonQuery Then
                Using tblOperaciones As DataTable = New DataTable
                    Using cdaOperaciones = New SqlClient.SqlDataAdapter(cmd)
                        cdaOperaciones.Fill(tblOperaciones)
                        Return tblOperaciones
                    End Using
                End Using
            End If
            Return Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Mostrar tipos de operacion", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Queries SAZONA through alias A, and the filter also searches Represent. The filter fragment
    ''' comes before the code fragment, which does not change the result because both are ANDed.
    ''' </summary>
    Public Function MostrarZonas(ByRef CodZona_F As String, Filtro_F As String) As DataTable
        Dim Where As String = ""
        Dim Filtro As String = ""

        If Filtro_F <> "" Then
            Filtro = "AND (A.CodZona LIKE @Filtro OR A.Descrip LIKE @Filtro OR A.Represent LIKE @Filtro) "
        End If

        If CodZona_F <> "" Then
            Where = "AND A.CodZona=@CodZona "
        End If

        Try
            Conexion()
            cmd = New SqlClient.SqlCommand(
                        "SELECT A.*
                                  FROM SAZONA A
                                  WHERE (1=1) " + Filtro + Where)
            cmd.Connection = cnn
            cmd.Parameters.AddWithValue("@Filtro", Filtro_F & "%")
            cmd.Parameters.AddWithValue("@CodZona", If(CodZona_F, ""))
            If cmd.ExecuteNonQuery Then
                Using tblZonas As DataTable = New DataTable
                    Using cdaZonas = New SqlClient.SqlDataAdapter(cmd)
                        cdaZonas.Fill(tblZonas)
                        Return tblZonas
                    End Using
                End Using
            End If
            Return Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar Zonas", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Only rows with Activo=1 are returned. CodInst_F may hold several instance codes separated by
    ''' commas, and each code is bound as its own parameter rather than placed in the SQL text.
    ''' </summary>
    Public Function MostrarProductos(ByRef CodProd_F As String, CodInst_F As String, Filtro_F As String) As DataTable
        Dim Where As String = ""
        Dim Filtro As String = ""
        Dim WhereInst As String = ""

        If CodProd_F <> "" Then
            Where = " AND CodProd=@CodProd "
        End If

        Dim Instancias As New List(Of String)
        If CodInst_F <> "" Then
            ' ListaInstancias fills Instancias and returns the placeholder list. For example,
            ' "'01','02'" gives "@CodInst0,@CodInst1" with the values 01 and 02.
            WhereInst = "AND CodInst IN(" & ListaInstancias(CodInst_F, Instancias) & ") "
        End If

        If Filtro_F <> "" Then
            Filtro = " AND (CodProd LIKE @Filtro OR Descrip LIKE @Filtro OR Refere LIKE @Filtro) "
        End If

        Try
            Conexion()
            ' NOLOCK reads without taking shared locks, so rows that other sessions are still
            ' writing may be seen before they are committed.
            cmd = New SqlClient.SqlCommand("SELECT * FROM SAPROD WITH (NOLOCK) WHERE Activo=1 " & Where & WhereInst & Filtro)
            cmd.Connection = cnn
            cmd.CommandType = CommandType.Text
            ' 30 * 60 = 1800 seconds, far above the 30-second default of SqlCommand.
            cmd.CommandTimeout = 30 * 60
            cmd.Parameters.AddWithValue("@Filtro", Filtro_F & "%")
            cmd.Parameters.AddWithValue("@CodProd", If(CodProd_F, ""))
            ' This index matches the names made by ListaInstancias only because Instancias starts
            ' empty, so both count from 0.
            For i As Integer = 0 To Instancias.Count - 1
                cmd.Parameters.AddWithValue("@CodInst" & i.ToString(), Instancias(i))
            Next
            If cmd.ExecuteNonQuery Then
                Using tblProductos As DataTable = New DataTable
                    Using cdaProductos = New SqlClient.SqlDataAdapter(cmd)
                        cdaProductos.Fill(tblProductos)
                        Return tblProductos
                    End Using
                End Using
            End If
            Return Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar productos", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Works like MostrarProductos but returns only SASERV rows with Activo=1 and EsVenta=1. The
    ''' filter searches CodServ and Descrip only.
    ''' </summary>
    Public Function MostrarServicios(ByRef CodServ_F As String, CodInst_F As String, Filtro_F As String) As DataTable
        Dim Where As String = ""
        Dim Filtro As String = ""
        Dim WhereInst As String = ""

        If CodServ_F <> "" Then
            Where = " AND CodServ=@CodServ "
        End If

        Dim Instancias As New List(Of String)
        If CodInst_F <> "" Then
            WhereInst = "AND CodInst IN(" & ListaInstancias(CodInst_F, Instancias) & ") "
        End If

        If Filtro_F <> "" Then
            Filtro = " AND (CodServ LIKE @Filtro OR Descrip LIKE @Filtro) "
        End If

        Try
            Conexion()
            cmd = New SqlClient.SqlCommand("SELECT * FROM SASERV WITH (NOLOCK) WHERE Activo=1 AND EsVenta=1 " & Where & WhereInst & Filtro)
            cmd.Connection = cnn
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 30 * 60
            cmd.Parameters.AddWithValue("@Filtro", Filtro_F & "%")
            cmd.Parameters.AddWithValue("@CodServ", If(CodServ_F, ""))
            For i As Integer = 0 To Instancias.Count - 1
                cmd.Parameters.AddWithValue("@CodInst" & i.ToString(), Instancias(i))
            Next
            If cmd.ExecuteNonQuery Then
                Using tblServicios As DataTable = New DataTable
                    Using cdaServicios = New SqlClient.SqlDataAdapter(cmd)
                        cdaServicios.Fill(tblServicios)
                        Return tblServicios
                    End Using
                End Using
            End If
            Return Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar productos", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Splits CodInst_F on commas and strips each item of surrounding spaces, then of single
    ''' quotes. Each value is appended to Valores, and the comma-joined placeholder names are
    ''' returned. Numbering uses Valores.Count, so a list that already holds values continues its
    ''' numbering. An empty item, as in "A,,B", still yields a parameter whose value is "".
    ''' </summary>
    Private Function ListaInstancias(CodInst_F As String, Valores As List(Of String)) As String
        Dim Nombres As New List(Of String)
        For Each Item As String In CodInst_F.Split(","c)
            ' The order matters: spaces outside the quotes are removed first, then the quotes. "
            ' 'X' " becomes "X", but "' X'" keeps its leading space.
            Valores.Add(Item.Trim().Trim("'"c))
            Nombres.Add("@CodInst" & (Valores.Count - 1).ToString())
        Next
        Return String.Join(",", Nombres)
    End Function

    ''' <summary>
    ''' Lists SAINSTA rows with a computed TIPO label. EsServ_F filters on TipoIns, and that column
    ''' is returned under the alias EsServ.
    ''' </summary>
    Public Function MostrarInstancias(ByRef CodInst_F As String, EsServ_F As String, Filtro_F As String) As DataTable
        Dim Where As String = ""
        Dim Filtro As String = ""
        Dim WhereTipo As String = ""

        If CodInst_F <> "" Then
            Where = "AND CodInst=@CodInst "
        End If

        If EsServ_F <> "" Then
            WhereTipo = "AND TipoIns=@EsServ "
        End If

        If Filtro_F <> "" Then
            Filtro = "AND (CodInst LIKE @Filtro OR Descrip LIKE @Filtro) "
        End If

        Try
            Conexion()
            ' CASE checks the flags in order, so a row with both DEsComp=1 and DEsSeri=1 is
            ' labelled 'ES COMPUESTO'. The raw flags are still returned so callers can test them
            ' directly.
            cmd = New SqlClient.SqlCommand(
                                        "SELECT CodInst,Descrip,
                                  CASE 
			 	                  WHEN DEsComp=1 THEN 'ES COMPUESTO'
                                  WHEN DEsSeri=1 THEN 'USA SERIALES' 
                                  WHEN DEsLote=1 THEN 'ES DE LOTE'
                                  ELSE 'GENERAL' END TIPO,
                                  TipoIns EsServ,DEsComp,DEsSeri,DEsLote FROM SAINSTA WHERE (1=1) " + WhereTipo + Where + Filtro)
            cmd.Connection = cnn
            cmd.Parameters.AddWithValue("@Filtro", Filtro_F & "%")
            cmd.Parameters.AddWithValue("@CodInst", If(CodInst_F, ""))
            cmd.Parameters.AddWithValue("@EsServ", If(EsServ_F, ""))
            If cmd.ExecuteNonQuery Then
                Using tblInstancias As DataTable = New DataTable
                    Using cdaInstancias = New SqlClient.SqlDataAdapter(cmd)
                        cdaInstancias.Fill(tblInstancias)
                        Return tblInstancias
                    End Using
                End Using
            End If
            Return Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar instancias", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns only SACLIE rows with Activo=1, matched by exact CodClie, by a prefix on Descrip or
    ''' CodClie, or by both.
    ''' </summary>
    Public Function MostrarClientes(ByRef CodClie_F As String, Filtro_F As String) As DataTable
        Dim Where As String = ""
        Dim Filtro As String = ""

        If Filtro_F <> "" Then
            Filtro = "AND (Descrip LIKE @Filtro OR CodClie LIKE @Filtro) "
        End If

        If CodClie_F <> "" Then
            Where = "AND CodClie=@CodClie "
        End If

        Try
            Conexion()
            cmd = New SqlClient.SqlCommand("SELECT * FROM SACLIE WHERE Activo=1 " + Where + Filtro)
            cmd.Connection = cnn
            cmd.Parameters.AddWithValue("@Filtro", Filtro_F & "%")
            cmd.Parameters.AddWithValue("@CodClie", If(CodClie_F, ""))
            If cmd.ExecuteNonQuery Then
                Using tblClientes As DataTable = New DataTable
                    Using cdaClientes = New SqlClient.SqlDataAdapter(cmd)
                        cdaClientes.Fill(tblClientes)
                        Return tblClientes
                    End Using
                End Using
            End If
            Return Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar clientes", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Returns SATAXES rows with EsReten=0. MtoTax comes back as DECIMAL(16,2), with NULL read as
    ''' 0. DesAmpl joins the code and the description, so code "T1" with description "Base" gives
    ''' "T1 - Base".
    ''' </summary>
    Public Function MostrarImpuestos(ByRef CodTaxs_F As String, EsDefault_F As String, Filtro_F As String) As DataTable
        Dim Where As String = ""
        Dim Where_2 As String = ""
        Dim Filtro As String = ""

        If CodTaxs_F <> "" Then
            Where = "AND A.CodTaxs=@CodTaxs "
        End If

        If EsDefault_F <> "" Then
            Where_2 = "AND A.EsDefault=@EsDefault "
        End If

        If Filtro_F <> "" Then
            Filtro = "AND (A.CodTaxs LIKE @Filtro OR A.Descrip LIKE @Filtro) "
        End If
        Try
            Conexion()
            ' EsDefault is 1 when the tax code appears in SACONF. With no match, the LEFT JOIN
            ' gives NULL, the comparison is not true, and IIF yields 0. The filters apply to the
            ' outer alias A, so EsDefault can be filtered like a stored column.
            cmd = New SqlClient.SqlCommand(
                        "SELECT A.CodTaxs,A.Descrip,
                                  CAST (ISNULL(A.MtoTax,'0') AS DECIMAL (16,02)) as MtoTax,
								  A.EsDefault,A.CodTaxs + ' - ' + A.Descrip DesAmpl
                                  FROM (SELECT B1.*,
								        IIF(B1.CodTaxs=B2.CodTaxs,1,0) EsDefault 
								        FROM SATAXES B1
								        LEFT JOIN SACONF B2 ON B2.CodTaxs=B1.CodTaxs
										WHERE B1.EsReten=0) A
                                  WHERE (1=1) " + Where + Where_2 + Filtro)
            cmd.Connection = cnn
            cmd.Parameters.AddWithValue("@Filtro", Filtro_F & "%")
            cmd.Parameters.AddWithValue("@CodTaxs", If(CodTaxs_F, ""))
            ' @EsDefault is bound as a string, and SQL Server converts it to compare with the
            ' integer EsDefault, so callers pass "1" or "0".
            cmd.Parameters.AddWithValue("@EsDefault", If(EsDefault_F, ""))
            If cmd.ExecuteNonQuery Then
                Using tblImpuestos As DataTable = New DataTable
                    Using cdaImpuestos = New SqlClient.SqlDataAdapter(cmd)
                        cdaImpuestos.Fill(tblImpuestos)
                        Return tblImpuestos
                    End Using
                End Using
            End If
            Return Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al MostrarImpuestos", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns only SADEPO rows with Activo=1, following the same pattern as MostrarClientes and
    ''' keyed by CodUbic.
    ''' </summary>
    Public Function MostrarDepositos(ByRef CodUbic_F As String, Filtro_F As String) As DataTable
        Dim Where As String = ""
        Dim Filtro As String = ""

        If Filtro_F <> "" Then
            Filtro = "AND (Descrip LIKE @Filtro OR CodUbic LIKE @Filtro) "
        End If

        If CodUbic_F <> "" Then
            Where = "AND CodUbic=@CodUbic "
        End If

        Try
            Conexion()
            cmd = New SqlClient.SqlCommand("SELECT * FROM SADEPO WHERE Activo=1 " + Where + Filtro)
            cmd.Connection = cnn
            cmd.Parameters.AddWithValue("@Filtro", Filtro_F & "%")
            cmd.Parameters.AddWithValue("@CodUbic", If(CodUbic_F, ""))
            If cmd.ExecuteNonQuery Then
                Using tblDepositos As DataTable = New DataTable
                    Using cdaDepositos = New SqlClient.SqlDataAdapter(cmd)
                        cdaDepositos.Fill(tblDepositos)
                        Return tblDepositos
                    End Using
                End Using
            End If
            Return Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar depositos", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
#End Region

End Module
