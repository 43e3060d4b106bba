Option Strict Off
Option Explicit On 

Imports System.Data.SqlClient
Imports System.ComponentModel

Public Class Properties
    Inherits System.ComponentModel.Component

#Region " Component Designer Generated Code "

    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        Container.Add(Me)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    'Component overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    Friend WithEvents cnProperies As System.Data.SqlClient.SqlConnection
    Friend WithEvents DsProperties As Prop_DAL.dsProperty
    Friend WithEvents daProperties As System.Data.SqlClient.SqlDataAdapter
    Friend WithEvents SqlSelectCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlInsertCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlUpdateCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents SqlDeleteCommand1 As System.Data.SqlClient.SqlCommand
    Friend WithEvents DsProperty As Prop_DAL.dsProperty
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cnProperies = New System.Data.SqlClient.SqlConnection()
        Me.daProperties = New System.Data.SqlClient.SqlDataAdapter()
        Me.SqlDeleteCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.SqlInsertCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.SqlSelectCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.SqlUpdateCommand1 = New System.Data.SqlClient.SqlCommand()
        Me.DsProperty = New Prop_DAL.dsProperty()
        CType(Me.DsProperty, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'cnProperies
        '
        Me.cnProperies.ConnectionString = System.Configuration.ConfigurationManager.AppSettings("cnProperies.ConnectionString")
        '
        'daProperties
        '
        Me.daProperties.DeleteCommand = Me.SqlDeleteCommand1
        Me.daProperties.InsertCommand = Me.SqlInsertCommand1
        Me.daProperties.SelectCommand = Me.SqlSelectCommand1
        Me.daProperties.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "Clients", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("Client_ID", "Client_ID"), New System.Data.Common.DataColumnMapping("Client_Name", "Client_Name"), New System.Data.Common.DataColumnMapping("Contact_Person", "Contact_Person"), New System.Data.Common.DataColumnMapping("Purchase_Date", "Purchase_Date"), New System.Data.Common.DataColumnMapping("Client_Address", "Client_Address"), New System.Data.Common.DataColumnMapping("Client_Telephone", "Client_Telephone"), New System.Data.Common.DataColumnMapping("Client_Cell_No", "Client_Cell_No"), New System.Data.Common.DataColumnMapping("SerialNummber", "SerialNummber"), New System.Data.Common.DataColumnMapping("Product_Status", "Product_Status"), New System.Data.Common.DataColumnMapping("Client_Email", "Client_Email")})})
        Me.daProperties.UpdateCommand = Me.SqlUpdateCommand1
        '
        'SqlDeleteCommand1
        '
        Me.SqlDeleteCommand1.CommandText = "DELETE FROM Clients WHERE (Client_ID = @Original_Client_ID) AND (Client_Address =" & _
        " @Original_Client_Address OR @Original_Client_Address IS NULL AND Client_Addres" & _
        "s IS NULL) AND (Client_Cell_No = @Original_Client_Cell_No OR @Original_Client_C" & _
        "ell_No IS NULL AND Client_Cell_No IS NULL) AND (Client_Email = @Original_Client" & _
        "_Email OR @Original_Client_Email IS NULL AND Client_Email IS NULL) AND (Client_N" & _
        "ame = @Original_Client_Name OR @Original_Client_Name IS NULL AND Client_Name IS " & _
        "NULL) AND (Client_Telephone = @Original_Client_Telephone OR @Original_Client_Tel" & _
        "ephone IS NULL AND Client_Telephone IS NULL) AND (Contact_Person = @Original_Con" & _
        "tact_Person OR @Original_Contact_Person IS NULL AND Contact_Person IS NULL) AND " & _
        "(Product_Status = @Original_Product_Status OR @Original_Product_Status IS NULL A" & _
        "ND Product_Status IS NULL) AND (Purchase_Date = @Original_Purchase_Date) AND (Se" & _
        "rialNummber = @Original_SerialNummber OR @Original_SerialNummber IS NULL AND Ser" & _
        "ialNummber IS NULL)"
        Me.SqlDeleteCommand1.Connection = Me.cnProperies
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Client_ID", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Client_ID", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Client_Address", System.Data.SqlDbType.VarChar, 45, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Client_Address", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Client_Cell_No", System.Data.SqlDbType.NVarChar, 12, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Client_Cell_No", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Client_Email", System.Data.SqlDbType.VarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Client_Email", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Client_Name", System.Data.SqlDbType.VarChar, 30, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Client_Name", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Client_Telephone", System.Data.SqlDbType.NVarChar, 12, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Client_Telephone", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Contact_Person", System.Data.SqlDbType.VarChar, 40, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Contact_Person", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Product_Status", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Product_Status", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Purchase_Date", System.Data.SqlDbType.DateTime, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Purchase_Date", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlDeleteCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_SerialNummber", System.Data.SqlDbType.VarChar, 20, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "SerialNummber", System.Data.DataRowVersion.Original, Nothing))
        '
        'SqlInsertCommand1
        '
        Me.SqlInsertCommand1.CommandText = "INSERT INTO Clients(Client_Name, Contact_Person, Purchase_Date, Client_Address, " & _
        "Client_Telephone, Client_Cell_No, SerialNummber, Product_Status, Client_Email) V" & _
        "ALUES (@Client_Name, @Contact_Person, @Purchase_Date, @Client_Address, @Client_" & _
        "Telephone, @Client_Cell_No, @SerialNummber, @Product_Status, @Client_Email); SEL" & _
        "ECT Client_ID, Client_Name, Contact_Person, Purchase_Date, Client_Address, Clie" & _
        "nt_Telephone, Client_Cell_No, SerialNummber, Product_Status, Client_Email FROM " & _
        "Clients WHERE (Client_ID = @@IDENTITY)"
        Me.SqlInsertCommand1.Connection = Me.cnProperies
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Client_Name", System.Data.SqlDbType.VarChar, 30, "Client_Name"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Contact_Person", System.Data.SqlDbType.VarChar, 40, "Contact_Person"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Purchase_Date", System.Data.SqlDbType.DateTime, 8, "Purchase_Date"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Client_Address", System.Data.SqlDbType.VarChar, 45, "Client_Address"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Client_Telephone", System.Data.SqlDbType.NVarChar, 12, "Client_Telephone"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Client_Cell_No", System.Data.SqlDbType.NVarChar, 12, "Client_Cell_No"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@SerialNummber", System.Data.SqlDbType.VarChar, 20, "SerialNummber"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Product_Status", System.Data.SqlDbType.Int, 4, "Product_Status"))
        Me.SqlInsertCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Client_Email", System.Data.SqlDbType.VarChar, 50, "Client_Email"))
        '
        'SqlSelectCommand1
        '
        Me.SqlSelectCommand1.CommandText = "SELECT Client_ID, Client_Name, Contact_Person, Purchase_Date, Client_Address, Cl" & _
        "ient_Telephone, Client_Cell_No, SerialNummber, Product_Status, Client_Email FRO" & _
        "M Clients WHERE (Client_Name = @Clientname)"
        Me.SqlSelectCommand1.Connection = Me.cnProperies
        Me.SqlSelectCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Clientname", System.Data.SqlDbType.VarChar, 30, "Client_Name"))
        '
        'SqlUpdateCommand1
        '
        Me.SqlUpdateCommand1.CommandText = "UPDATE Clients SET Client_Name = @Client_Name, Contact_Person = @Contact_Person, " & _
        "Purchase_Date = @Purchase_Date, Client_Address = @Client_Address, Client_Telepho" & _
        "ne = @Client_Telephone, Client_Cell_No = @Client_Cell_No, SerialNummber = @Seria" & _
        "lNummber, Product_Status = @Product_Status, Client_Email = @Client_Email WHERE " & _
        "(Client_ID = @Original_Client_ID) AND (Client_Address = @Original_Client_Address" & _
        " OR @Original_Client_Address IS NULL AND Client_Address IS NULL) AND (Client_Cel" & _
        "l_No = @Original_Client_Cell_No OR @Original_Client_Cell_No IS NULL AND Client_C" & _
        "ell_No IS NULL) AND (Client_Email = @Original_Client_Email OR @Original_Client_" & _
        "Email IS NULL AND Client_Email IS NULL) AND (Client_Name = @Original_Client_Name" & _
        " OR @Original_Client_Name IS NULL AND Client_Name IS NULL) AND (Client_Telephone" & _
        " = @Original_Client_Telephone OR @Original_Client_Telephone IS NULL AND Client_T" & _
        "elephone IS NULL) AND (Contact_Person = @Original_Contact_Person OR @Original_Co" & _
        "ntact_Person IS NULL AND Contact_Person IS NULL) AND (Product_Status = @Original" & _
        "_Product_Status OR @Original_Product_Status IS NULL AND Product_Status IS NULL) " & _
        "AND (Purchase_Date = @Original_Purchase_Date) AND (SerialNummber = @Original_Ser" & _
        "ialNummber OR @Original_SerialNummber IS NULL AND SerialNummber IS NULL); SELECT" & _
        " Client_ID, Client_Name, Contact_Person, Purchase_Date, Client_Address, Client_T" & _
        "elephone, Client_Cell_No, SerialNummber, Product_Status, Client_Email FROM Clien" & _
        "ts WHERE (Client_ID = @Client_ID)"
        Me.SqlUpdateCommand1.Connection = Me.cnProperies
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Client_Name", System.Data.SqlDbType.VarChar, 30, "Client_Name"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Contact_Person", System.Data.SqlDbType.VarChar, 40, "Contact_Person"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Purchase_Date", System.Data.SqlDbType.DateTime, 8, "Purchase_Date"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Client_Address", System.Data.SqlDbType.VarChar, 45, "Client_Address"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Client_Telephone", System.Data.SqlDbType.NVarChar, 12, "Client_Telephone"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Client_Cell_No", System.Data.SqlDbType.NVarChar, 12, "Client_Cell_No"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@SerialNummber", System.Data.SqlDbType.VarChar, 20, "SerialNummber"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Product_Status", System.Data.SqlDbType.Int, 4, "Product_Status"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Client_Email", System.Data.SqlDbType.VarChar, 50, "Client_Email"))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Client_ID", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Client_ID", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Client_Address", System.Data.SqlDbType.VarChar, 45, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Client_Address", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Client_Cell_No", System.Data.SqlDbType.NVarChar, 12, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Client_Cell_No", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Client_Email", System.Data.SqlDbType.VarChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Client_Email", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Client_Name", System.Data.SqlDbType.VarChar, 30, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Client_Name", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Client_Telephone", System.Data.SqlDbType.NVarChar, 12, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Client_Telephone", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Contact_Person", System.Data.SqlDbType.VarChar, 40, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Contact_Person", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Product_Status", System.Data.SqlDbType.Int, 4, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Product_Status", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_Purchase_Date", System.Data.SqlDbType.DateTime, 8, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Purchase_Date", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Original_SerialNummber", System.Data.SqlDbType.VarChar, 20, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "SerialNummber", System.Data.DataRowVersion.Original, Nothing))
        Me.SqlUpdateCommand1.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Client_ID", System.Data.SqlDbType.Int, 4, "Client_ID"))
        '
        'DsProperty
        '
        Me.DsProperty.DataSetName = "dsProperty"
        Me.DsProperty.Locale = New System.Globalization.CultureInfo("en-ZA")
        CType(Me.DsProperty, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

#End Region

    Public Function Getdata(ByVal strname As String) As dsProperty
        Dim objds As dsProperty
        Try
            objds = New dsProperty
            daProperties.SelectCommand.Parameters("@Clientname").Value = strname
            objds.Clear()
            daProperties.Fill(objds)
        Catch
            Throw
        End Try
        Return objds
    End Function

    Public Sub SaveData(ByVal dsdata As dsProperty)
        Try
            Me.daProperties.Update(dsdata)
        Catch
            Throw
        End Try
    End Sub

End Class
