''' <summary>
''' Tests the currency dictionary delete page, both for one key taken from the query string and for
''' several keys posted as repeated key_m fields. A post without a_delete only shows the
''' confirmation. With it, the records are deleted and the page redirects. Form builds an ordered
''' list of pairs rather than a dictionary, so the same field name can occur more than once.
''' </summary>
Public Class CurrencyDictionaryDeleteTests
    Private Shared Function Form(ParamArray pairs() As String) As List(Of KeyValuePair(Of String, String))
        ' Takes the items two at a time, name then value: four items give two pairs, and with an
        ' odd count the integer division drops the last item.
        Return Enumerable.Range(0, pairs.Length \ 2).Select(Function(i) New KeyValuePair(Of String, String)(pairs(2 * i), pairs(2 * i + 1))).ToList()
    End Function

    <Fact>
    Public Sub ConfirmsThenDeletesTheRecordAndReturnsToTheList()
        Dim b = Browser.SignedIn()
        Dim r = b.Get("CurrencyDictionarydelete.aspx?DictionaryID=5")
        Assert.Contains("French Sara Haddad 03/02/2023 12:25:00", r.Text)
        Assert.Equal({"5"}, r.All("name=""key_m"" id=""key_m"" value=""([^""]*)"""))
        ' The page object's line runs inside its script block
        Assert.Matches("<script type=""text/javascript"">\s*<!--\s*var CurrencyDictionary_delete = new ew_Form\(""CurrencyDictionary_delete""\);\s*CurrencyDictionary_delete.ValidateRequired = true;", r.Body)
        r = b.Post("CurrencyDictionarydelete.aspx?DictionaryID=5", Form("key_m", "5", "a_delete", "D"))
        Assert.Equal("CurrencyDictionarylist.aspx", r.RedirectPage)
        ' The success message appears on the next page fetched, here the currency list.
        Assert.Contains("Delete succeeded", b.Get("Currencylist.aspx").Text)
        Assert.Equal("CurrencyDictionarylist.aspx", b.Get("CurrencyDictionarydelete.aspx?DictionaryID=5").RedirectPage)
    End Sub

    <Fact>
    Public Sub ListsAndDeletesEveryPostedKey()
        Dim b = Browser.SignedIn()
        Dim r = b.Post("CurrencyDictionarydelete.aspx", Form("key_m", "3", "key_m", "4"))
        Assert.Equal({"3", "4"}, r.All("name=""key_m"" id=""key_m"" value=""([^""]*)"""))
        Assert.Contains("Omar Khalil 02/02/2023 11:15:00", r.Text)
        Assert.Contains("Site Administrator 03/02/2023 12:20:00 Sara Haddad 11/04/2024 14:45:00", r.Text)
        r = b.Post("CurrencyDictionarydelete.aspx", Form("key_m", "3", "key_m", "4", "a_delete", "D"))
        Assert.Equal("CurrencyDictionarylist.aspx", r.RedirectPage)
        ' Posting the deleted keys again redirects, since none of them still has a record to list.
        Assert.Equal("CurrencyDictionarylist.aspx", b.Post("CurrencyDictionarydelete.aspx", Form("key_m", "3", "key_m", "4")).RedirectPage)
    End Sub

    <Fact>
    Public Sub UnknownKeyReturnsToTheList()
        Assert.Equal("CurrencyDictionarylist.aspx", Browser.SignedIn().Get("CurrencyDictionarydelete.aspx?DictionaryID=999").RedirectPage)
    End Sub
End Class
