' Drives the real barang form against the SQL Server stand-in and PostgreSQL (stubs/start must have run).
' Each test's rows of tb_barang have names starting "Uji " and are removed after it.
Public Class BarangTests
    Implements IDisposable

    ''' <summary>
    ''' Matches the string in koneksi, so these helpers read and write the same database the form
    ''' uses.
    ''' </summary>
    Private Const Connection = "Data Source=localhost,1433;Initial Catalog=fotocopy;User ID=fotocopy;Password=fotocopy"

    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit makes a new instance for each test and disposes it afterwards, so this runs after
        ' every test; rows the form saved under "Uji" names go too.
        Sql("DELETE FROM tb_barang WHERE barang LIKE @p0", "Uji %")
    End Sub

    <Fact>
    Public Sub Load_ShowsTheTableUnderFourHeadersAndAFreshDisabledCode()
        Insert("UJ1", "Uji Satu")
        Dim before = Code()
        Using form = Shown()
            Dim grid = Find(Of DataGridView)(form, "dataGridView1"), kode = Find(Of TextBox)(form, "txtKode")
            Assert.Equal({"Kode Barang", "Nama Barang", "Stok", "Harga"}, grid.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText))
            ' Both lists are sorted, so grid order doesn't matter; the grid must hold every row of
            ' the table, not just the test's.
            Assert.Equal(Sql("SELECT kd_barang FROM tb_barang").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).OrderBy(Function(c) c), GridCodes(form).OrderBy(Function(c) c))
            ' The form made its code between the two readings of Code(), so it equals one of them
            ' unless the clock passed two second boundaries meanwhile.
            Assert.Contains(kode.Text, {before, Code()})
            Assert.False(kode.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Simpan_StoresEachItemUnderANewCodeAndRefusesEmptyOrNonNumericFields()
        Using form = Shown()
            Dim kode = Find(Of TextBox)(form, "txtKode"), simpan = Find(Of Button)(form, "bsimpan")
            Thread.Sleep(1100) ' codes go by the second: the one made after this save must differ from Load's
            Dim first = kode.Text
            Fill(form, "Uji Satu", "5", "1000")
            ' Answer returns the text of each box the click opened, so this also checks that
            ' exactly one box appeared.
            Assert.Equal({"Berhasil di daftarkan"}, Answer("OK", AddressOf simpan.PerformClick))
            Dim second = kode.Text
            Fill(form, "Uji Dua", "6", "2000")
            Answer("OK", AddressOf simpan.PerformClick)
            ' Ordered by name, "Uji Dua" comes before "Uji Satu", so the second code must come
            ' first; this shows each save stored the code shown when it was clicked.
            Assert.Equal({second, first}, Sql("SELECT kd_barang FROM tb_barang WHERE barang LIKE @p0 ORDER BY barang", "Uji %").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
            Assert.Contains(first, GridCodes(form))
            Assert.Contains(second, GridCodes(form))

            ' An empty stok gets the form's own message, while "abc" gets through to the database
            ' and the box shows PostgreSQL's error text.
            Fill(form, "Uji Kosong", "", "3000")
            Assert.Equal({"Data Tidak Boleh Ada Yang Kosong"}, Answer("OK", AddressOf simpan.PerformClick))
            Fill(form, "Uji Huruf", "abc", "3000")
            Assert.Contains("invalid input syntax for type integer: ""abc""", Assert.Single(Answer("OK", AddressOf simpan.PerformClick)))
            ' After the failed save the fields still hold what was typed.
            Assert.Equal({"Uji Huruf", "abc", "3000"}, Fields(form).Skip(1))
            ' Only the two good saves made rows.
            Assert.Equal(2, Sql("SELECT * FROM tb_barang WHERE barang LIKE @p0", "Uji %").Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ClickingARow_FillsTheFieldsFromItAndDisablesSimpan()
        Insert("UJ1", "Uji Satu")
        Using form = Shown()
            ClickRow(form, "UJ1")
            ' Insert always gives stok 7 and harga 700, hence these values in the fields.
            Assert.Equal({"UJ1", "Uji Satu", "7", "700"}, Fields(form))
            Assert.False(Find(Of Button)(form, "bsimpan").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Ubah_ChangesTheRowOnlyWhenAnsweredYesAndAsksForARowWhenFieldsAreEmpty()
        Insert("UJ1", "Uji Satu")
        Using form = Shown()
            Dim ubah = Find(Of Button)(form, "bubah")
            ClickRow(form, "UJ1")
            Fill(form, "Uji Baru", "8", "800")
            Answer("No", AddressOf ubah.PerformClick)
            ' Row returns typed values: stok and harga come back as integers, code and name as
            ' strings.
            Assert.Equal(New Object() {"UJ1", "Uji Satu", 7, 700}, Row("UJ1"))
            ' Simpan is enabled again even though the update was declined.
            Assert.True(Find(Of Button)(form, "bsimpan").Enabled)
            Answer("Yes", AddressOf ubah.PerformClick)
            Assert.Equal(New Object() {"UJ1", "Uji Baru", 8, 800}, Row("UJ1"))
            ' With the fields now empty, a third click must bring only the message asking for a
            ' row.
            Assert.Equal({"Pilih data yang akan diupdate"}, Answer("OK", AddressOf ubah.PerformClick))
        End Using
    End Sub

    <Fact>
    Public Sub Hapus_DeletesTheRowWhenAnsweredYesAndAsksForARowWhenFieldsAreEmpty()
        Insert("UJ1", "Uji Satu")
        Using form = Shown()
            Dim hapus = Find(Of Button)(form, "bHapus")
            ClickRow(form, "UJ1")
            Answer("Yes", AddressOf hapus.PerformClick)
            Assert.Empty(Sql("SELECT * FROM tb_barang WHERE kd_barang = @p0", "UJ1").Rows)
            ' The grid is refreshed after the delete, not only the table.
            Assert.DoesNotContain("UJ1", GridCodes(form))
            Assert.Equal({"Pilih data lain yang akan dihapus"}, Answer("OK", AddressOf hapus.PerformClick))
        End Using
    End Sub

    <Fact>
    Public Sub Reset_EmptiesTheFieldsAndMakesAFreshCode()
        Insert("UJ1", "Uji Satu")
        Using form = Shown()
            ClickRow(form, "UJ1")
            ' Taken after the row click, so the code Reset makes is compared with this reading and
            ' the one below.
            Dim before = Code()
            Find(Of Button)(form, "bReset").PerformClick()
            Dim after = Fields(form)
            Assert.Contains(after(0), {before, Code()})
            Assert.Equal({"", "", ""}, after.Skip(1))
            ' Reset undoes the disabling that the row click caused.
            Assert.True(Find(Of Button)(form, "bsimpan").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Pencarian_ShowsTheRowsWhoseCodeOrNameHoldsTheTextAndAllWhenEmpty()
        Insert("UJA1", "Uji Alfa")
        Insert("UJB2", "Uji Beta")
        Insert("UJC3", "Uji Gama")
        Using form = Shown()
            Dim search = Find(Of TextBox)(form, "txtPencarian"), grid = Find(Of DataGridView)(form, "dataGridView1")
            ' Setting Text raises TextChanged, so the grid filters at once with no button pressed.
            search.Text = "Bet"
            Assert.Equal({"UJB2"}, GridCodes(form))
            ' Filtering keeps the four headers that Load set.
            Assert.Equal({"Kode Barang", "Nama Barang", "Stok", "Harga"}, grid.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText))
            search.Text = "JC"
            Assert.Equal({"UJC3"}, GridCodes(form))
            search.Text = ""
            ' An empty search brings back as many grid rows as the table holds.
            Assert.Equal(Sql("SELECT * FROM tb_barang").Rows.Count, grid.Rows.Count)
        End Using
    End Sub

    Private Shared Function Code() As String
        ' The form's code format: "BR" plus year, day, month, hour, minute and second, two digits
        ' each (14 characters), so two codes made in the same second are equal.
        Return "BR" & Date.Now.ToString("yyddMMHHmmss")
    End Function

    ' Runs SQL on a connection of its own, with the values as @p0, @p1, ...
    Private Shared Function Sql(text As String, ParamArray values As String()) As DataTable
        ' A connection of its own, disposed after each call, so the shared connection in koneksi
        ' is never opened or closed by the tests.
        Using c As New SqlConnection(Connection), adapter As New SqlDataAdapter(text, c)
            For i = 0 To values.Length - 1
                ' Every value is a string; the database converts "7" and "700" for the integer
                ' columns, as Row's results show.
                adapter.SelectCommand.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Dim table As New DataTable
            ' Fill also runs INSERT and DELETE, returning an empty table.
            adapter.Fill(table)
            Return table
        End Using
    End Function

    ' A new barang form, shown: its Load runs clear and ViewData.
    Private Shared Function Shown() As barang
        Dim form As New barang()
        ' Show raises Load before it returns, so the form is ready when the test gets it.
        form.Show()
        Return form
    End Function

    Private Shared Sub Insert(kode As String, nama As String)
        ' The values go by column order: code, name, stok, harga.
        Sql("INSERT INTO tb_barang VALUES (@p0, @p1, @p2, @p3)", kode, nama, "7", "700")
    End Sub

    Private Shared Function Row(kode As String) As Object()
        ' Rows(0) throws when no row has that code.
        Return Sql("SELECT * FROM tb_barang WHERE kd_barang = @p0", kode).Rows(0).ItemArray
    End Function

    Private Shared Function Fields(form As barang) As String()
        Return {"txtKode", "txtNama", "txtStok", "txtHarga"}.Select(Function(name) Find(Of TextBox)(form, name).Text).ToArray()
    End Function

    ' Clicks the grid's row with that code as a mouse does: the row becomes current, then CellMouseClick is raised.
    Private Shared Sub ClickRow(form As barang, kode As String)
        Dim grid = Find(Of DataGridView)(form, "dataGridView1")
        ' First throws when the grid shows no row with that code.
        Dim target = grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value) = kode)
        grid.CurrentCell = target.Cells(0)
        ' OnCellMouseClick is protected, so it is reached by reflection; the event carries column
        ' 0 and the row's index.
        GetType(DataGridView).GetMethod("OnCellMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid,
            {New DataGridViewCellMouseEventArgs(0, target.Index, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))})
    End Sub

    Private Shared Sub Fill(form As barang, nama As String, stok As String, harga As String)
        Find(Of TextBox)(form, "txtNama").Text = nama
        Find(Of TextBox)(form, "txtStok").Text = stok
        Find(Of TextBox)(form, "txtHarga").Text = harga
    End Sub

    ' Does the action, answering each message box it opens with the button whose text is button, or with OK
    ' where the box has no such button; returns the boxes' texts.
    Private Shared Function Answer(button As String, action As Action) As List(Of String)
        Dim texts As New List(Of String)
        ' A Windows Forms timer ticks on the UI thread, and the modal loop of the box opened by
        ' the action keeps processing messages, so Tick runs while the box waits.
        Using timer As New Windows.Forms.Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       Dim box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal AndAlso f.Visible)
                                       If box Is Nothing Then Return
                                       ' The box's text is read by reflection from its private
                                       ' msgbox_text field, which the box's form type must have.
                                       texts.Add(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                                       Dim buttons = box.Controls.OfType(Of Button)()
                                       ' Throws if the box has neither the wanted button nor OK.
                                       Dim choice = If(buttons.FirstOrDefault(Function(b) b.Text = button), buttons.First(Function(b) b.Text = "OK"))
                                       choice.PerformClick()
                                   End Sub
            timer.Start()
            ' The timer is disposed when action returns, so a box opened later is not answered; if
            ' no box opens, the list is empty.
            action()
        End Using
        Return texts
    End Function

    Private Shared Function Find(Of T As Control)(form As barang, name As String) As T
        ' Searches nested controls too; indexing throws when no control has that name, and a
        ' control of another type fails the conversion to T.
        Return form.Controls.Find(name, True)(0)
    End Function

    Private Shared Function GridCodes(form As barang) As IEnumerable(Of String)
        ' Lazy: each enumeration reads the grid as it is then, so one call can be checked again
        ' after the grid changes.
        Return Find(Of DataGridView)(form, "dataGridView1").Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value))
    End Function
End Class
