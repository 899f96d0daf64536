-- Stand-in for the maker's CLR procedure SqlServerProject.SP.GetTarifaTablet: its body, in MariaDB SQL.
-- The parameters are those CREATE PROCEDURE declares (cApoyo.CrearProcedimientosAlmacenados): nID_Articulo,
-- nID_CriterioTarifa, nID_Fabricante, nID_Categoria, nUds, nID_Tarifa, nID_TarifaEx, dFecha, nMostrarTodo.
-- One row for cApoyo.GetPrecioTarifaNET (CalcTarifaRow), from the local Tarifas (ID_GrupoClientes holds the tariff)
-- and Grupos (the tariffs: Valor their name, ID_TarifaPrecioBase the tariff that gives their base prices).
-- A tariff row applies when each of its article, tariff criterion, manufacturer and category is empty or the
-- article's, UdsMin is empty or reached, and dFecha lies within its dates (an empty date bounds nothing).
-- Precedence: the exceptions tariff over the normal one; then an article row, a criterion row, a manufacturer row,
-- a category row; then the higher UdsMin; then the newer row.
-- ID_Tarifa is minus the tariff that applies (a row of it, or its base price), or 0 when none does.
-- PrecioBaseTarifaAux is the Valor of the row for the article in the base tariff of that tariff, -1 when none.
-- nMostrarTodo: the callers always send 0, the row that applies.
BEGIN
    DECLARE nID_Fila INT;
    DECLARE nID_TarifaAplicada INT;
    DECLARE nPrecioBase DECIMAL(19,6);

    SET nID_Fila = (SELECT evnevioID FROM Tarifas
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
                    LIMIT 1);
    SET nID_TarifaAplicada = IFNULL((SELECT ID_GrupoClientes FROM Tarifas WHERE evnevioID = nID_Fila), nID_Tarifa);
    SET nPrecioBase = IFNULL((SELECT B.Valor FROM Grupos G JOIN Tarifas B ON B.ID_GrupoClientes = G.ID_TarifaPrecioBase
                              WHERE G.evnevioID = nID_TarifaAplicada AND G.ID_TarifaPrecioBase <> 0
                                AND B.ID_ArticuloOrigen = nID_Articulo
                              ORDER BY B.evnevioID LIMIT 1), -1);

    SELECT IF(T.evnevioID IS NULL AND nPrecioBase = -1, 0, -nID_TarifaAplicada) AS ID_Tarifa,
           IFNULL(T.Como, 0) AS Como, IFNULL(T.Valor, 0) AS Valor, IFNULL(T.DtoAdicional, 0) AS DtoAdicional,
           IFNULL(T.DtoEurosXUd, 0) AS DtoEurosXUd, IFNULL(T.UdsMin, 0) AS UdsMin, T.FechaInicial, T.FechaFinal,
           nPrecioBase AS PrecioBaseTarifaAux,
           (SELECT Valor FROM Grupos WHERE evnevioID = nID_TarifaAplicada) AS TarifaArticulos
    FROM (SELECT 1 AS Uno) X LEFT JOIN Tarifas T ON T.evnevioID = nID_Fila;
END
