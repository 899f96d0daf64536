' Stand-in for the maker's data layer EvnevioDatos: SQL Server's CLR assemblies (CREATE ASSEMBLY), which MariaDB lacks.
Imports System.IO
Imports System.Reflection

Namespace EvnevioDatos
    ''' <summary>
    ''' The assemblies created with CREATE ASSEMBLY ... FROM 'file', per database and name. SQL Server runs a method of
    ''' such an assembly as a procedure (CREATE PROCEDURE ... AS EXTERNAL NAME [assembly].[class].[method]); MariaDB has no
    ''' CLR, so here the assembly carries each procedure's body as MariaDB SQL, its embedded resource "class.method.sql".
    ''' </summary>
    Friend NotInheritable Class cEnsambladosCLR
        Private Shared ReadOnly dic As New Dictionary(Of String, Assembly)(StringComparer.OrdinalIgnoreCase)

        Private Sub New()
        End Sub

        ''' <summary>Reads the assembly from the file; a path written for the server's Windows ("\") is taken as this system's.</summary>
        Friend Shared Sub Crear(cBaseDatos As String, cNombre As String, cRuta As String)
            If Path.DirectorySeparatorChar <> "\"c Then cRuta = cRuta.Replace("\"c, Path.DirectorySeparatorChar)
            If Not File.Exists(cRuta) Then Throw New FileNotFoundException("CREATE ASSEMBLY: no se encuentra el fichero '" & cRuta & "'.", cRuta)
            Dim oEnsamblado = Assembly.Load(File.ReadAllBytes(cRuta))
            SyncLock dic
                If dic.ContainsKey(Clave(cBaseDatos, cNombre)) Then Throw New InvalidOperationException("Ya existe el ensamblado '" & cNombre & "' en la base de datos.")
                dic(Clave(cBaseDatos, cNombre)) = oEnsamblado
            End SyncLock
        End Sub

        ''' <summary>Drops the assembly; lSiExiste: no error when there is none.</summary>
        Friend Shared Sub Quitar(cBaseDatos As String, cNombre As String, lSiExiste As Boolean)
            SyncLock dic
                If Not dic.Remove(Clave(cBaseDatos, cNombre)) AndAlso Not lSiExiste Then Throw New InvalidOperationException("No existe el ensamblado '" & cNombre & "'.")
            End SyncLock
        End Sub

        ''' <summary>The body (MariaDB SQL) of the procedure that method cMetodo of class cClase is.</summary>
        Friend Shared Function Cuerpo(cBaseDatos As String, cNombre As String, cClase As String, cMetodo As String) As String
            Dim oEnsamblado As Assembly = Nothing
            SyncLock dic
                dic.TryGetValue(Clave(cBaseDatos, cNombre), oEnsamblado)
            End SyncLock
            If oEnsamblado Is Nothing Then Throw New InvalidOperationException("No existe el ensamblado '" & cNombre & "'.")
            If oEnsamblado.GetType(cClase) Is Nothing Then Throw New InvalidOperationException("El ensamblado '" & cNombre & "' no tiene la clase '" & cClase & "'.")
            Using st = oEnsamblado.GetManifestResourceStream(cClase & "." & cMetodo & ".sql")
                If st Is Nothing Then Throw New InvalidOperationException("La clase '" & cClase & "' no tiene el procedimiento '" & cMetodo & "'.")
                Using sr As New StreamReader(st)
                    Return sr.ReadToEnd
                End Using
            End Using
        End Function

        Private Shared Function Clave(cBaseDatos As String, cNombre As String) As String
            Return cBaseDatos & "|" & cNombre
        End Function
    End Class
End Namespace
