' Stand-in for the DigiGen capture application, which is not on these machines. The add-in creates
' these classes by their ProgIds through CreateObject. The application's store is a folder, <home>:
' the environment variable DIGIGEN_HOME, else a DigiGen folder in the user's local application data.
' Files taken in land in <home>/Procesados; files left for later go to <home>/SinProcesar.
Imports System.IO

Namespace ObmezaDigiGen
    Public Class ClsEscanDigiGen
        ''' <summary>Takes the file into the store: a copy in Procesados, under its own name.</summary>
        Public Sub ProcesarArchivoDigiGen(ByVal archivo As String, ByVal copiar As Boolean, ByVal opcion2 As Boolean, ByVal opcion3 As Boolean, ByVal opcion4 As Boolean)
            Dim procesados As String = Directory.CreateDirectory(Path.Combine(ClsOpcDigiGen.Home, "Procesados")).FullName
            File.Copy(archivo, Path.Combine(procesados, Path.GetFileName(archivo)), True)
        End Sub
    End Class

    Public Class ClsOpcDigiGen
        Friend Shared Function Home() As String
            Dim carpeta As String = Environment.GetEnvironmentVariable("DIGIGEN_HOME")
            If String.IsNullOrEmpty(carpeta) Then carpeta = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "DigiGen")
            Return carpeta
        End Function

        ''' <summary>The folder of files left for later, made when missing, with a trailing separator.</summary>
        Public Function GetCarpetaSinProcesarObmeza() As String
            Return Directory.CreateDirectory(Path.Combine(Home(), "SinProcesar")).FullName & Path.DirectorySeparatorChar
        End Function
    End Class
End Namespace

Namespace NtnDigiGen
    Public Class ClsEscanDigiGen
        Inherits ObmezaDigiGen.ClsEscanDigiGen
    End Class

    Public Class ClsOpcDigiGen
        Inherits ObmezaDigiGen.ClsOpcDigiGen

        Public Function GetCarpetaSinProcesarNtn() As String
            Return GetCarpetaSinProcesarObmeza()
        End Function
    End Class
End Namespace
