-- The local database's price procedure of the VB6 version, which cApoyo.CrearBaseDatos reads from the working
-- directory and runs. It is MariaDB SQL: the data layer sends a CREATE PROCEDURE with its body as it is.
-- GetTarifa gives cApoyo.GetPrecioTarifaVB6 (GetTarifaRow) the tariff row that prices an article, from the local
-- Tarifas (ID_GrupoClientes holds the tariff, the clients' ID_Tarifa), or no row when none applies.
-- A tariff row applies when each of its article, tariff criterion, manufacturer and category is empty or the
-- article's, UdsMin is empty or reached, and dFecha lies within its dates (an empty date bounds nothing).
-- Precedence: the exceptions tariff over the normal one; then an article row, a criterion row, a manufacturer row,
-- a category row; then the higher UdsMin; then the newer row.
CREATE PROCEDURE GetTarifa(IN nID_Articulo INT, IN nID_CriterioTarifa INT, IN nID_Fabricante INT, IN nID_Categoria INT,
                           IN nUds DECIMAL(19,4), IN nID_Tarifa INT, IN nID_TarifaEx INT, IN dFecha DATETIME)
BEGIN
    SELECT Como AS como, evnevioID AS EvnevioID, ID_GrupoClientes AS ID_TarifaEncontrada, Valor, DtoAdicional
    FROM Tarifas
    WHERE ID_GrupoClientes <> 0 AND ID_GrupoClientes IN (nID_Tarifa, nID_TarifaEx)
      AND (IFNULL(ID_ArticuloOrigen, 0) = 0 OR ID_ArticuloOrigen = nID_Articulo)
      AND (IFNULL(ID_CriterioTarifa, 0) = 0 OR ID_CriterioTarifa = nID_CriterioTarifa)
      AND (IFNULL(ID_FabricanteOrigen, 0) = 0 OR ID_FabricanteOrigen = nID_Fabricante)
      AND (IFNULL(ID_Categoria, 0) = 0 OR ID_Categoria = nID_Categoria)
      AND (IFNULL(UdsMin, 0) = 0 OR UdsMin <= nUds)
      AND (FechaInicial IS NULL OR DATE(FechaInicial) <= DATE(dFecha))
      AND (FechaFinal IS NULL OR FechaFinal < '1753-01-02' OR DATE(FechaFinal) >= DATE(dFecha))
    ORDER BY ID_GrupoClientes = nID_TarifaEx DESC,
             IFNULL(ID_ArticuloOrigen, 0) <> 0 DESC, IFNULL(ID_CriterioTarifa, 0) <> 0 DESC,
             IFNULL(ID_FabricanteOrigen, 0) <> 0 DESC, IFNULL(ID_Categoria, 0) <> 0 DESC,
             UdsMin DESC, evnevioID DESC
    LIMIT 1;
END
