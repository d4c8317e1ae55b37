''' <summary>
''' Shares one SQL Server connection app-wide; OpenDB opens it only when it isn't already open.
''' </summary>
Module koneksi
    Public connect As New SqlConnection("Data Source=localhost,1433;Initial Catalog=fotocopy;User ID=fotocopy;Password=fotocopy")
    Public DA As SqlDataAdapter
    Public DS As DataSet

    Sub OpenDB()
        If connect.State <> ConnectionState.Open Then connect.Open()
    End Sub
End Module
