' A Windows Forms screen that lists, searches, adds, edits and deletes rows of tb_barang. Each
' button handler checks the text boxes, clears and refills the Parameters of the shared objmd, and
' passes its SQL text to RunSql. On success it calls clear for a fresh code and ViewData to reload
' the grid. Clicking a grid row copies it into the text boxes, and the grid's data goes through
' koneksi.DA and koneksi.DS.
Imports System.Data.SqlClient

Public Class barang

    ''' <summary>
    ''' These hold the SQL text for insert, update and delete; they are declared without a type.
    ''' </summary>
    Private simpan, edit, hapus
    ''' <summary>
    ''' One command object is shared by every action, so each handler must set its Parameters before
    ''' calling RunSql.
    ''' </summary>
    Public objmd As New SqlCommand()
    Sub clear()
        ' The code holds year, day, month, hour, minute and second, two digits each, so it is always
        ' 14 characters; year 24, day 05, month 3, hour 13, minute 7, second 9 gives BR240503130709.
        txtKode.Text = "BR" & Date.Now.ToString("yyddMMHHmmss")
        txtKode.Enabled = False
        txtNama.Text = ""
        txtStok.Text = ""
        txtHarga.Text = ""
        txtNama.Focus()
    End Sub

    ''' <summary>
    ''' Sets only the connection and text on objmd, so it runs with whatever parameters the caller
    ''' last added, and returns True when ExecuteNonQuery finishes without an exception.
    ''' </summary>
    Public Function RunSql(ByVal sql As String) As Boolean
        Try
            With objmd
                .Connection = koneksi.connect
                .CommandType = CommandType.Text
                .CommandText = sql
                .ExecuteNonQuery()
                .Dispose()
            End With
            Return True
        Catch ex As Exception
            ' Errors are shown here; False tells the caller that the statement did not run.
            MsgBox(ex.Message)
            Return False
        End Try
    End Function
    Sub ViewData()
        koneksi.OpenDB()
        ' Fills table "brg" with every row and binds it to the grid.
        koneksi.DA = New SqlDataAdapter("Select * From tb_barang", koneksi.connect)
        koneksi.DS = New DataSet
        koneksi.DS.Clear()
        koneksi.DA.Fill(koneksi.DS, "brg")
        dataGridView1.DataSource = koneksi.DS.Tables("brg")
        ' Headers are set by position, so the table's first four columns must be code, name, stock
        ' and price in that order, or an index error occurs.
        dataGridView1.Columns(0).HeaderText = "Kode Barang"
        dataGridView1.Columns(1).HeaderText = "Nama Barang"
        dataGridView1.Columns(2).HeaderText = "Stok"
        dataGridView1.Columns(3).HeaderText = "Harga"
        dataGridView1.Refresh()

    End Sub
    Private Sub DataGridView1_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dataGridView1.CellMouseClick
        Dim i As Integer
        ' The row comes from CurrentRow, not from e. A DBNull cell leaves that text box holding
        ' its previous value.
        i = dataGridView1.CurrentRow.Index
        If Not IsDBNull(dataGridView1(0, i).Value) Then txtKode.Text = dataGridView1(0, i).Value
        If Not IsDBNull(dataGridView1(1, i).Value) Then txtNama.Text = dataGridView1(1, i).Value
        If Not IsDBNull(dataGridView1(2, i).Value) Then txtStok.Text = dataGridView1(2, i).Value
        If Not IsDBNull(dataGridView1(3, i).Value) Then txtHarga.Text = dataGridView1(3, i).Value

        ' Save stays off while an existing row is loaded, so its code is not inserted again; Ubah,
        ' Hapus and Reset turn it back on.
        txtKode.Enabled = False
        bsimpan.Enabled = False
    End Sub

    Private Sub barang_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        clear()
        ViewData()
    End Sub

    Private Sub bSimpan_Click(sender As Object, e As EventArgs) Handles bsimpan.Click
        ' With no column list, the VALUES order must match the table's column order.
        simpan = "INSERT INTO tb_barang VALUES (@kode,@nama,@stok,@harga)"
        ' Only empty text is rejected; stock and price are passed as strings, so SQL Server does
        ' any number conversion.
        If txtKode.Text = "" Or txtNama.Text = "" Or txtHarga.Text = "" Or txtStok.Text = "" Then
            MsgBox("Data Tidak Boleh Ada Yang Kosong")
        Else
            objmd.Parameters.Clear()
            objmd.Parameters.AddWithValue("@kode", txtKode.Text)
            objmd.Parameters.AddWithValue("@nama", txtNama.Text)
            objmd.Parameters.AddWithValue("@stok", txtStok.Text)
            objmd.Parameters.AddWithValue("@harga", txtHarga.Text)
            ' If RunSql fails it has already shown the error, and the inputs stay on the form.
            If RunSql(simpan) Then
                MsgBox("Berhasil di daftarkan")
                clear()
                ViewData()
            End If

        End If
    End Sub

    Private Sub bUbah_Click(sender As Object, e As EventArgs) Handles bubah.Click
        If txtKode.Text = "" Or txtNama.Text = "" Or txtHarga.Text = "" Or txtStok.Text = "" Then
            MsgBox("Pilih data yang akan diupdate", MsgBoxStyle.Critical)
        Else
            If txtKode.Text = "" Or txtNama.Text = "" Or txtHarga.Text = "" Or txtStok.Text = "" Then
                MsgBox("Semua data harus terisi", MsgBoxStyle.Critical)
            Else
                ' MsgBox's result is kept in a Byte and compared with DialogResult.Yes, which has
                ' the same numeric value as MsgBoxResult.Yes, so only Yes goes on.
                Dim dialog As Byte = MsgBox("Apakah anda yakin ingin mengupdate data" & vbCrLf & "dengan Kode Barang : " & txtKode.Text & " ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
                If dialog = DialogResult.Yes Then
                    ' The row is matched by kd_barang, and the code itself is never changed.
                    edit = "update tb_barang SET barang =@nama,stok=@stok, harga=@harga where kd_barang=@kode"
                    objmd.Parameters.Clear()
                    objmd.Parameters.AddWithValue("@nama", txtNama.Text)
                    objmd.Parameters.AddWithValue("@stok", txtStok.Text)
                    objmd.Parameters.AddWithValue("@harga", txtHarga.Text)
                    objmd.Parameters.AddWithValue("@kode", txtKode.Text)
                    If RunSql(edit) Then
                        MsgBox("Data berhasil diupdate")
                        clear()
                        ViewData()
                    End If
                End If
            End If
        End If

        ' Save is turned back on in every path, including a cancelled or failed update.
        bsimpan.Enabled = True
    End Sub

    Private Sub bHapus_Click(sender As Object, e As EventArgs) Handles bHapus.Click

        If txtKode.Text = "" Or txtNama.Text = "" Or txtHarga.Text = "" Or txtStok.Text = "" Then

            MsgBox("Pilih data lain yang akan dihapus", MsgBoxStyle.Critical)

        Else
            Dim dialog As Byte = MsgBox("Apakah anda yakin ingin menghapus data" & vbCrLf & "dengan Kode Barang : " & txtKode.Text & " ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
            If dialog = DialogResult.Yes Then
                ' Deletes by code alone, after the user confirms.
                hapus = "delete from tb_barang where kd_barang=@kode"
                objmd.Parameters.Clear()
                objmd.Parameters.AddWithValue("@kode", txtKode.Text)
                If RunSql(hapus) Then
                    MsgBox("Data berhasil terhapus")
                    clear()
                    ViewData()
                End If
            End If
        End If

        bsimpan.Enabled = True
    End Sub

    Private Sub bReset_Click(sender As Object, e As EventArgs) Handles bReset.Click
        ' Gives a new generated code and allows inserting again.
        clear()
        bsimpan.Enabled = True
    End Sub

    Private Sub txtPencarian_TextChanged(sender As Object, e As EventArgs) Handles txtPencarian.TextChanged
        koneksi.OpenDB()
        koneksi.DA = New SqlDataAdapter("Select * From tb_barang where kd_barang like @cari or barang like @cari", koneksi.connect)
        koneksi.DA.SelectCommand.Parameters.AddWithValue("@cari", "%" & txtPencarian.Text & "%")
        koneksi.DS = New DataSet
        koneksi.DA.Fill(koneksi.DS, "brg")
        dataGridView1.DataSource = koneksi.DS.Tables("brg")
        dataGridView1.Columns(0).HeaderText = "Kode Barang"
        dataGridView1.Columns(1).HeaderText = "Nama Barang"
        dataGridView1.Columns(2).HeaderText = "Stok"
        dataGridView1.Columns(3).HeaderText = "Harga"
    End Sub
End Class
