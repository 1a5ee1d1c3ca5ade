' The log and folder tests change the working directory, which the whole process shares.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Plays the site's part: every test runs under the es-MX culture that the site sets.
''' </summary>
Public MustInherit Class PruebaBase
    Protected Sub New()
        Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("es-MX")
        Threading.Thread.CurrentThread.CurrentUICulture = New CultureInfo("es-MX")
    End Sub

    ''' <summary>
    ''' Runs the action with a new temporary folder as the working directory.
    ''' </summary>
    Protected Shared Sub EnCarpetaTemporal(ByVal accion As Action(Of String))
        Dim anterior = Directory.GetCurrentDirectory()
        Dim temporal = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(temporal)
        Try
            Directory.SetCurrentDirectory(temporal)
            accion(temporal)
        Finally
            Directory.SetCurrentDirectory(anterior)
            Directory.Delete(temporal, True)
        End Try
    End Sub

    ''' <summary>
    ''' A DataSet whose only table, "Estados", holds Jalisco (1), Aguascalientes (2) and Colima (3).
    ''' </summary>
    Protected Shared Function Estados() As DataSet
        Dim ds As New DataSet
        Dim dt = ds.Tables.Add("Estados")
        dt.Columns.Add("Id", GetType(Integer))
        dt.Columns.Add("Nombre", GetType(String))
        dt.Columns.Add("Sel", GetType(Boolean))
        dt.Rows.Add(1, "Jalisco", False)
        dt.Rows.Add(2, "Aguascalientes", True)
        dt.Rows.Add(3, "Colima", False)
        Return ds
    End Function

    ''' <summary>
    ''' The same "Estados" table as the second table, behind a one-row table "Otra".
    ''' </summary>
    Protected Shared Function EstadosEnSegundaTabla() As DataSet
        Dim ds As New DataSet
        ds.Tables.Add("Otra").Columns.Add("Clave", GetType(String))
        ds.Tables(0).Rows.Add("x")
        Dim dt = Estados().Tables(0)
        dt.DataSet.Tables.Remove(dt)
        ds.Tables.Add(dt)
        Return ds
    End Function

    ''' <summary>
    ''' A GridView as a page builds it: the Id and Nombre columns, then a template column whose
    ''' cell holds a literal and then the CheckBox (or RadioButton), bound to the table.
    ''' </summary>
    Protected Shared Function Rejilla(ByVal dt As DataTable, ByVal bRadio As Boolean) As GridView
        Dim gv As New GridView With {.AutoGenerateColumns = False}
        gv.Columns.Add(New BoundField With {.DataField = "Id", .HeaderText = "Clave", .SortExpression = "Id"})
        gv.Columns.Add(New TemplateField With {.ItemTemplate = New Casilla(bRadio)})
        gv.Columns.Add(New BoundField With {.DataField = "Nombre", .HeaderText = "Nombre", .SortExpression = "Nombre"})
        gv.DataSource = dt
        gv.DataBind()
        Return gv
    End Function

    Protected Shared Function Marca(ByVal fila As GridViewRow) As CheckBox
        Return CType(fila.Cells(1).Controls(1), CheckBox)
    End Function

    Private Class Casilla
        Implements ITemplate
        Private ReadOnly bRadio As Boolean
        Public Sub New(ByVal bRadio As Boolean)
            Me.bRadio = bRadio
        End Sub
        Public Sub InstantiateIn(ByVal container As Control) Implements ITemplate.InstantiateIn
            container.Controls.Add(New LiteralControl(" "))
            container.Controls.Add(If(bRadio, New RadioButton, New CheckBox))
        End Sub
    End Class
End Class
