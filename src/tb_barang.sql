CREATE TABLE tb_barang (
    kd_barang VARCHAR(14) NOT NULL PRIMARY KEY,
    barang VARCHAR(100),
    stok INT,
    harga INT
);
