Imports System.Windows.Forms
Imports Prop_DAL
Imports Xunit

'The two jobs through Prop_BLL.Properties, against the SQL Server stand-in that tests/run starts.
Public Class Tests
    ''' <summary>
    ''' xUnit builds a new Tests instance for each fact, so each fact gets its own Properties
    ''' object.
    ''' </summary>
    Private ReadOnly bll As New Prop_BLL.Properties

    'Runs action, reading and closing each message box that it opens; returns the messages in order.
    Private Shared Function Messages(ByVal action As Action) As List(Of String)
        Dim shown As New List(Of String)
        ' This Windows Forms timer ticks only while a message loop runs, which happens while a
        ' modal message box is open inside action. Each form open at that moment is read as a
        ' message box through its non-public msgbox_text field and then closed, so action can go
        ' on.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each box As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       shown.Add(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
                                       box.Close()
                                   Next
                               End Sub
        timer.Start()
        action()
        ' Boxes can only appear while action runs, so the timer is stopped as soon as it returns.
        timer.Dispose()
        Return shown
    End Function

    Private Shared Sub AddClient(ByVal dsdata As dsProperty, ByVal name As String, ByVal address As String)
        Dim row As DataRow = dsdata.Clients.NewRow()
        row("Client_Name") = name
        row("Client_Address") = address
        row("Contact_Person") = "Contact of " & address
        ' A fixed date and status let the search test compare these values exactly after the round
        ' trip through the database.
        row("Purchase_Date") = #3/4/2025 10:30:00 AM#
        row("Product_Status") = 2
        dsdata.Clients.Rows.Add(row)
    End Sub

    Private Function Addresses(ByVal dsdata As dsProperty) As String()
        ' Sorting makes the comparison independent of the order in which the database returns
        ' rows.
        Return dsdata.Clients.Rows.Cast(Of DataRow).Select(Function(row) row("Client_Address").ToString()).OrderBy(Function(a) a).ToArray()
    End Function

    <Fact>
    Public Sub GetDataFindsTheClientsOfOneName()
        Dim saved As New dsProperty
        ' Each fact uses its own names, so rows saved by other facts into the same database do not
        ' match its searches.
        AddClient(saved, "Find Ann", "1 Ann Road")
        AddClient(saved, "Find Bob", "2 Bob Road")
        AddClient(saved, "Find Ann", "3 Ann Road")
        Dim found As dsProperty = Nothing
        ' An empty message list means neither the save nor the search showed a box.
        Assert.Empty(Messages(Sub()
                                  bll.SaveData(saved)
                                  found = bll.GetData("Find Ann")
                              End Sub))
        Assert.Equal({"1 Ann Road", "3 Ann Road"}, Addresses(found))
        For Each client As dsProperty.ClientsRow In found.Clients
            Assert.Equal("Find Ann", client.Client_Name)
            Assert.Equal("Contact of " & client.Client_Address, client("Contact_Person"))
            Assert.Equal(#3/4/2025 10:30:00 AM#, client("Purchase_Date"))
            Assert.Equal(2, client("Product_Status"))
        Next
    End Sub

    <Fact>
    Public Sub SaveDataSavesAddedChangedAndDeletedRows()
        Dim first As New dsProperty
        AddClient(first, "Save Kim", "old")
        AddClient(first, "Save Kim", "gone")
        Dim later As dsProperty = Nothing
        Dim added As Integer
        Assert.Empty(Messages(Sub()
                                  bll.SaveData(first)
                                  Dim dsdata As dsProperty = bll.GetData("Save Kim")
                                  ' Select() returns a snapshot array, so deleting rows inside the
                                  ' loop does not change what is being iterated.
                                  For Each client As dsProperty.ClientsRow In dsdata.Clients.Select()
                                      If client.Client_Address = "old" Then client("Client_Address") = "new" Else client.Delete()
                                  Next
                                  AddClient(dsdata, "Save Kim", "added")
                                  bll.SaveData(dsdata)
                                  ' The test expects SaveData to replace the row's negative
                                  ' temporary Client_ID with the server's ID, which must be
                                  ' positive and match the ID of the reloaded row.
                                  added = dsdata.Clients.Select("Client_Address = 'added'")(0)("Client_ID")
                                  later = bll.GetData("Save Kim")
                              End Sub))
        Assert.Equal({"added", "new"}, Addresses(later))
        Assert.True(added > 0)
        Assert.Equal(added, later.Clients.Select("Client_Address = 'added'")(0)("Client_ID"))
    End Sub

    <Fact>
    Public Sub GetDataOfAnUnknownNameSaysSoAndReturnsNoRows()
        Dim found As dsProperty = Nothing
        Assert.Equal({"No record with that Name was Found"}, Messages(Sub() found = bll.GetData("Nobody")))
        Assert.Empty(found.Clients.Rows)
    End Sub

    <Fact>
    Public Sub SaveDataShowsTheRulesBroken()
        Dim dsdata As New dsProperty
        ' A name of only spaces and an empty address are both expected to be refused, in row
        ' order. The search that follows finding nothing shows that neither row reached the
        ' database.
        AddClient(dsdata, "   ", "1 Blank Road")
        AddClient(dsdata, "Rule Zed", "")
        Assert.Equal({"Name Cannot be Empty", "Address Cannot be Empty", "No record with that Name was Found"},
                     Messages(Sub()
                                  bll.SaveData(dsdata)
                                  bll.GetData("Rule Zed")
                              End Sub))
    End Sub

    <Fact>
    Public Sub SaveDataShowsWhyTheDatabaseRefusedIt()
        Dim shown As List(Of String) = Messages(Sub()
                                                    Dim first As New dsProperty
                                                    AddClient(first, "Twice Lee", "1 Lee Road")
                                                    bll.SaveData(first)
                                                    ' other is loaded before first deletes the row, so
                                                    ' its later update finds no row to change. The
                                                    ' single expected message is the text a DataAdapter
                                                    ' gives when an update changes no row.
                                                    Dim other As dsProperty = bll.GetData("Twice Lee")
                                                    first.Clients.Rows(0).Delete()
                                                    bll.SaveData(first)
                                                    other.Clients.Rows(0)("Client_Address") = "2 Lee Road"
                                                    bll.SaveData(other)
                                                End Sub)
        Assert.StartsWith("Concurrency violation", Assert.Single(shown))
    End Sub
End Class
