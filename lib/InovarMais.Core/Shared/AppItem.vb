Namespace InovarMais.Core.Shared

    ''' <summary>The school application a class or an enrolment belongs to (EMAEI: regular classes, InovarProfi: professional ones).</summary>
    Public Enum AppItem As Integer
        SGP = 1
        EB1 = 2
        AEC = 3
        EMAEI = 4
        InovarProfi = 5
    End Enum

    ''' <summary>Kind of a file sent to the user.</summary>
    Public Enum DownloadContentType
        Excel
    End Enum

End Namespace
