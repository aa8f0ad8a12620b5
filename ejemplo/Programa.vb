' What a caller of the library does: registers a customer, then lists the customers.
Module Programa
    Sub Main()
        Dim datos As New D_Cliente
        Dim cliente As New E_Cliente With {.TipoDoc = 1, .NroDoc = "45678912", .Nombre = "Juan Perez", .Direccion = "Jr. Union 456",
            .Represen = "", .Telefono = "", .Celular = "987654321", .Email = "juan@correo.pe", .Estado = 1}
        ' RegistrarClientesDAL returns the new code, which is stored back on the entity so that
        ' the message below can show it.
        cliente.Codigo = datos.RegistrarClientesDAL(cliente)
        Console.WriteLine("Registered customer, code " & cliente.Codigo)
        ' Each row that MostrarClientesDAL returns must have Codigo, NroDoc and Nombre columns,
        ' because indexing a DataRow by a missing column name throws.
        For Each fila As DataRow In datos.MostrarClientesDAL(New E_Cliente With {.TipoFiltro = 0, .Filtro = "", .Estado = 1}).Rows
            Console.WriteLine(fila("Codigo") & "  " & fila("NroDoc") & "  " & fila("Nombre"))
        Next
    End Sub
End Module
