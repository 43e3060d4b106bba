' Business layer for client property data: it fetches a dataset by name from the Prop_DAL
' Properties class and sends edits back to it, checking added or modified Clients rows first.
' Errors are shown to the user in message boxes instead of being passed to callers, and SaveData
' returns the dataset it was given whether or not the save ran.
Imports System.Xml 'default namespace for xml reading and writing
Imports Prop_DAL

Public Class Properties

    Public Function GetData(ByVal strname As String) As dsProperty
        Dim dsdata As dsProperty
        Try
            dsdata = New dsProperty
            Dim clspem As New Prop_DAL.Properties
            dsdata = clspem.Getdata(strname)
            If dsdata.Tables("Clients").Rows.Count = 0 Then
                MsgBox("No record with that Name was Found")
            Else
                Return dsdata
            End If
        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message)
        End Try
        Return dsdata
    End Function 'GetData
    'Saves data to the db
    Public Function SaveData(ByVal dsdata As dsProperty) As dsProperty
        'Save the data to the DB file
        Try
            Dim objupd As New Prop_DAL.Properties
            ' CheckRules throws ApplicationException on any broken rule, which skips the save.
            CheckRules(dsdata)
            objupd.SaveData(dsdata)
        Catch ex As ApplicationException
            ' A broken rule; CheckRules has shown its message already.
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return dsdata
    End Function 'SaveData

    Private Sub CheckRules(ByVal dsdata As dsProperty)
        'Validates data
        Dim drv As dsProperty.ClientsRow
        Dim strerror As String
        'loop and check the rowstate
        For Each drv In dsdata.Clients
            ' Unchanged and deleted rows are skipped, so their fields are never read.
            If drv.RowState = DataRowState.Added Or drv.RowState = DataRowState.Modified Then
                If drv.Client_Name.Trim = "" Then
                    strerror = "Name Cannot be Empty"
                    MsgBox("Name Cannot be Empty")
                End If
                If drv.Client_Address = "" Then
                    strerror = "Address Cannot be Empty"
                    MsgBox("Address Cannot be Empty")
                End If
                ' For example, an ID whose text is 14 characters long fails, while one of 13
                ' passes.
                If drv.Client_ID.ToString.Length > 13 Then
                    strerror = "ID number must less than 13"
                    MsgBox("ID number must less than 13")
                End If
            End If

        Next
        ' strerror keeps only the last broken rule's text, but each broken rule has already been
        ' shown.
        If strerror <> "" Then
            Throw New ApplicationException(strerror)
        End If
    End Sub
End Class
