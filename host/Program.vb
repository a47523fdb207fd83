Imports System.IO

''' <summary>
''' The start of the module: signs the user in by login (sign-in stand-in, no password), opens the
''' working copy of the data file and shows the main window.
''' Arguments: --user LOGIN [--data FILE] [--downloads FOLDER]
''' </summary>
Public Module Program

    Public Function Main(args As String()) As Integer
        Dim login As String = Arg(args, "--user")
        Dim dataFile As String = If(Arg(args, "--data"), DefaultDataFile())
        Dim downloads As String = Arg(args, "--downloads")

        If String.IsNullOrEmpty(login) Then
            Console.Error.WriteLine("Uso: DL54Host --user LOGIN [--data FICHEIRO] [--downloads PASTA]")
            Return 2
        End If

        If Not File.Exists(dataFile) Then
            Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(dataFile)))
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "dados.xml"), dataFile)
        End If

        Dim window As MainWindow = Start(dataFile, login, downloads)
        If window Is Nothing Then
            Console.Error.WriteLine("Utilizador desconhecido: " & login)
            Return 1
        End If

        System.Windows.Forms.Application.Run(window)
        Return 0
    End Function

    ''' <summary>Opens the data file, signs the user in and builds the main window; Nothing for an unknown login.</summary>
    Public Function Start(dataFile As String, login As String, Optional downloads As String = Nothing) As MainWindow
        InovarDal.Store.Open(dataFile)
        If Not String.IsNullOrEmpty(downloads) Then InovarMais.Core.Web.FileDownloads.Folder = downloads
        If Not EnsinoBasico.SessionHelper.IniciarSessao(login) Then Return Nothing
        Return New MainWindow()
    End Function

    Private Function DefaultDataFile() As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "DL54", "dados.xml")
    End Function

    Private Function Arg(args As String(), name As String) As String
        Dim i As Integer = Array.IndexOf(args, name)
        If i < 0 OrElse i + 1 >= args.Length Then Return Nothing
        Return args(i + 1)
    End Function

End Module
