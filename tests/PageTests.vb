' The page's jobs over HTTP, with its form posts, against the page started by start.sh on the bags
' of testdata.sql (test.sh loads them).

Imports System.Collections.Generic
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>
''' Exercises the page over plain HTTP. A GET gives the first render, and form posts replay its
''' __VIEWSTATE and __EVENTVALIDATION so the page accepts them as postbacks. Each test reads the
''' listed bags back from the hidden bag-number inputs. Search names btnSearch as the event target,
''' while Clear posts the button's own name and caption as a field.
''' </summary>
Public Class PageTests
    Public Const PageUrl As String = "http://127.0.0.1:8080/ScreeningPendingList.aspx"
    Private ReadOnly objClient As New HttpClient()

    Private Function OpenPage() As String
        Return objClient.GetStringAsync(PageUrl).Result
    End Function

    ''' <summary>
    ''' Posts the form of the page strHtml back, with its view state and the given name, value pairs
    ''' </summary>
    Private Function PostBack(ByVal strHtml As String, ByVal ParamArray arrFields() As String) As String
        Dim dicFields As New Dictionary(Of String, String)
        For Each strName As String In {"__VIEWSTATE", "__EVENTVALIDATION"}
            ' A field absent from the page makes the match fail, which yields an empty value
            ' rather than an error.
            dicFields(strName) = Regex.Match(strHtml, "name=""" & strName & """[^>]*value=""([^""]*)""").Groups(1).Value
        Next
        ' The fields alternate name then value, so an odd count would index past the end. Later
        ' names overwrite earlier ones, including the two state fields.
        For intIndex As Integer = 0 To arrFields.Length - 1 Step 2
            dicFields(arrFields(intIndex)) = arrFields(intIndex + 1)
        Next
        Return objClient.PostAsync(PageUrl, New FormUrlEncodedContent(dicFields)).Result.Content.ReadAsStringAsync().Result
    End Function

    Private Function Search(ByVal strHtml As String, ByVal ParamArray arrFields() As String) As String
        Return PostBack(strHtml, {"__EVENTTARGET", "btnSearch"}.Concat(arrFields).ToArray())
    End Function

    ''' <summary>
    ''' The bag numbers listed, in order
    ''' </summary>
    Private Function ListedBags(ByVal strHtml As String) As String()
        ' Matching resumes after each captured value. An input whose id and name both end in
        ' hidBagNo therefore counts once.
        Return Regex.Matches(strHtml, "hidBagNo""[^>]*value=""([^""]*)""").Select(Function(m) m.Groups(1).Value).ToArray()
    End Function

    <Fact>
    Public Sub OpenListsPendingAndRescreeningBagsOfTheHospital()
        Dim strHtml As String = OpenPage()
        ' The list sorts by rack, then bag. B003 sits in Rack-A and B002 in Rack-B, so B003 comes
        ' before B002.
        Assert.Equal({"B001", "B003", "B002"}, ListedBags(strHtml))
        Assert.Matches("Pending\s*<input[^>]*hdnScreeningType[^>]*value=""P""", strHtml)
        Assert.Matches("Rescreening\s*<input[^>]*hdnScreeningType[^>]*value=""R""", strHtml)
        Assert.DoesNotContain("id=""LBLnodataFound""", strHtml)
    End Sub

    <Fact>
    Public Sub SearchNarrowsByEveryFilterWithBloodGroupInAnyCase()
        ' "a+" must match A+ regardless of case, and 350 is compared with the volume as text.
        Dim strHtml As String = Search(OpenPage(), "txtRackName", "Rack-A", "txtBloodGroup", "a+", "txtSearchloodVolume", "350")
        Assert.Equal({"B003"}, ListedBags(strHtml))
        strHtml = Search(OpenPage(), "txtSegmentNo", "S002", "txtLotNo", "L002", "txtSearchComponent", "Fresh Frozen Plasma")
        Assert.Equal({"B002"}, ListedBags(strHtml))
    End Sub

    <Fact>
    Public Sub UnknownBloodGroupWarnsAndKeepsTheEarlierList()
        ' The first search lists only B001. The second, with blood group XY, warns and must leave
        ' that earlier list in place instead of searching again.
        Dim strHtml As String = Search(Search(OpenPage(), "txtBagNo", "B001"), "txtBagNo", "B001", "txtBloodGroup", "XY")
        Assert.Contains("ShowError('Warning','Invalid Blood Group');", strHtml)
        Assert.Equal({"B001"}, ListedBags(strHtml))
    End Sub

    <Fact>
    Public Sub ClearEmptiesTheFiltersAndListsAllBags()
        Dim strHtml As String = Search(OpenPage(), "txtBagNo", "B001", "txtRackName", "Rack-A", "hdnRackName", "R1")
        ' The filters are still posted filled, so the empty values in the response prove that
        ' Clear reset them.
        strHtml = PostBack(strHtml, "btnSearchClear", "Clear [Alt+C]", "txtBagNo", "B001", "txtRackName", "Rack-A", "hdnRackName", "R1")
        Assert.Equal({"B001", "B003", "B002"}, ListedBags(strHtml))
        Assert.Matches("id=""txtBagNo""[^>]*value=""""", strHtml)
        Assert.Matches("id=""txtRackName""[^>]*value=""""", strHtml)
        Assert.Matches("id=""hdnRackName""[^>]*value=""""", strHtml)
    End Sub

    <Fact>
    Public Sub NoMatchShowsTheNoDataLabel()
        Dim strHtml As String = Search(OpenPage(), "txtBagNo", "B004")
        Assert.Empty(ListedBags(strHtml))
        Assert.Contains("id=""LBLnodataFound""", strHtml)
        Assert.Contains("$('#tblNoData').show();", strHtml)
    End Sub

    <Fact>
    Public Sub QuotesInFiltersAreTakenAsText()
        Assert.Contains("Invalid Blood Group", Search(OpenPage(), "txtBloodGroup", "A'"))
        ' The quotes must be taken as literal text. If they were spliced into the query, OR ''=''
        ' would list every bag instead of none.
        Assert.Contains("id=""LBLnodataFound""", Search(OpenPage(), "txtBagNo", "B001' OR ''='"))
    End Sub
End Class
