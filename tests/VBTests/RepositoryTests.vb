Imports Repository
Imports Xunit

' Repository: the base class's SQL literal.
Public Class RepositoryTests

    <Fact>
    Public Sub DBConvStr_QuotesAndDoublesQuotes()
        Assert.Equal("N'O''Neil''''s'", New RP_T_ミュージックフォルダ().DBConvStr("O'Neil''s"))
    End Sub

End Class
