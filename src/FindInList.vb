Public Class FindInList

    Dim _ls As List(Of String)
    Dim _keyToFind As String

    Public Sub New()
        _ls = New List(Of String)
        _ls.Add("APP\BASE\GB_CONT_SORG.MDB")
        _ls.Add("APP\BASE\GB_COM_SORG.MDB")
        _ls.Add("APP\BASE\GB_ANA_SORG.MDB")
        _ls.Add("APP\BASE\DIT\GB_DATIEXT_SORG.MDB")
        _ls.Add("APP\BASE\DIT\GB_CONTDITTA_SORG.MDB")
        _keyToFind = String.Empty
    End Sub

    Public Sub New(ByVal pls As List(Of String))
        _ls = pls
        _keyToFind = String.Empty
    End Sub

    Public Sub New(ByVal pls As List(Of String), ByVal pkeyToFind As String)
        _ls = pls
        _keyToFind = pkeyToFind
    End Sub

    ''' <summary>   Nome : FindKey<br></br>
    '''             Descrizione : Metodo che utilizza il Match sulla lista per ricercare un il valore cercato<br></br>
    ''' <br></br>
    '''             Param s : String - Valore cercato<br></br>
    ''' <br></br>
    '''             Ritorno : True /False. Se trovata la chiave o meno</summary>
    ''' <remarks>   Creazione : 15/01/2013<br></br>
    '''             Modifiche : <br></br>
    ''' </remarks>
    Private Function FindKey(ByVal s As String) As Boolean

        FindKey = (s.ToUpper.IndexOf(_keyToFind.ToUpper.Replace("/", "\")) > -1)

    End Function

    ''' <summary>   Nome : FindValue<br></br>
    '''             Descrizione : Metodo che utilizza il Match sulla lista per ricercare un il valore cercato<br></br>
    ''' <br></br>
    '''             Param key : String - Valore cercato<br></br>
    ''' <br></br>
    '''             Ritorno : True /False. Se trovata la chiave o meno</summary>
    ''' <remarks>   Creazione : 15/01/2013<br></br>
    '''             Modifiche : <br></br>
    ''' </remarks>
    Public Function FindValue(ByVal key As String) As Boolean

        Try

            _keyToFind = key

            If _ls.Exists(AddressOf FindKey) Then
                FindValue = True
            Else
                FindValue = False
            End If
        Catch ex As Exception
            FindValue = False
        End Try

    End Function

End Class
