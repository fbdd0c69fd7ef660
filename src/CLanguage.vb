Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' The output languages. English, 0, is the language the program's texts are written in.
''' </summary>
Public Enum Language
    English = 0
    Custom = 99
End Enum

''' <summary>
''' Gives the program's texts in the output language. The program holds its texts in English only;
''' a text's placeholders xxxx, yyyy, zzzz and wwww take the four values in that order.
''' </summary>
Friend Class CLanguage

    Public OutputLanguage As Integer = Language.English

    Public Function GetLangString(ByVal Group As LangGroupEnum, ByVal Text As String, Optional ByVal Value1 As String = "", Optional ByVal Value2 As String = "", Optional ByVal Value3 As String = "", Optional ByVal Value4 As String = "") As String
        Dim Result As String = Replace(Text, "xxxx", Value1)
        Result = Replace(Result, "yyyy", Value2)
        Result = Replace(Result, "zzzz", Value3)
        Return Replace(Result, "wwww", Value4)
    End Function

    ''' <summary>
    ''' With English texts only, a change of language has no table to load.
    ''' </summary>
    Public Sub UpdateLanguage(ByVal Reload As Boolean)
    End Sub

End Class
