'Example front end. Example NAME lists the clients of that name; Example NAME ADDRESS first adds a client
'of that name and address, bought today, and saves it.
Module Example
    Sub Main(ByVal args() As String)
        Dim bll As New Prop_BLL.Properties
        Dim dsdata As Prop_DAL.dsProperty = bll.GetData(args(0))
        If args.Length > 1 Then
            Dim row As DataRow = dsdata.Clients.NewRow()
            row("Client_Name") = args(0)
            row("Client_Address") = args(1)
            row("Purchase_Date") = Today
            dsdata.Clients.Rows.Add(row)
            bll.SaveData(dsdata)
        End If
        For Each client As Prop_DAL.dsProperty.ClientsRow In dsdata.Clients
            Console.WriteLine(String.Join(" | ", client.ItemArray))
        Next
    End Sub
End Module
