'Typed DataSet of the Clients table that daProperties fills and updates, written by hand.
Public Class dsProperty
    Inherits DataSet

    ''' <summary>
    ''' The constructor adds this field's table to Tables, so dsdata.Clients and Tables("Clients")
    ''' are the same table, and new rows must go through it to be saved.
    ''' </summary>
    Public ReadOnly Clients As New ClientsDataTable

    Public Sub New()
        MyBase.New()
        Me.Tables.Add(Me.Clients)
    End Sub

    Public Class ClientsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New("Clients")
            'New rows count down from -1 until the INSERT's SELECT brings the server's Client_ID.
            With Me.Columns.Add("Client_ID", GetType(Integer))
                .AutoIncrement = True
                ' With seed -1 and step -1 the first added row gets -1 and the second -2, so they
                ' cannot clash with the positive IDs of loaded rows.
                .AutoIncrementSeed = -1
                .AutoIncrementStep = -1
            End With
            Me.Columns.Add("Client_Name", GetType(String))
            Me.Columns.Add("Contact_Person", GetType(String))
            ' Purchase_Date is the only column that refuses DBNull, so a row added without a date
            ' is rejected when it is added to Rows.
            Me.Columns.Add("Purchase_Date", GetType(DateTime)).AllowDBNull = False
            Me.Columns.Add("Client_Address", GetType(String))
            Me.Columns.Add("Client_Telephone", GetType(String))
            Me.Columns.Add("Client_Cell_No", GetType(String))
            Me.Columns.Add("SerialNummber", GetType(String))
            Me.Columns.Add("Product_Status", GetType(Integer))
            Me.Columns.Add("Client_Email", GetType(String))
        End Sub

        ''' <summary>
        ''' For Each over a ClientsDataTable walks its Rows through this enumerator, which is how
        ''' the client code loops over clients.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' Each row this table creates, by NewRow or by loading, is a ClientsRow, so the casts in
        ''' For Each loops over Clients succeed.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New ClientsRow(builder)
        End Function
    End Class

    Public Class ClientsRow
        Inherits DataRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public ReadOnly Property Client_ID() As Integer
            Get
                ' These getters cast directly, so reading a column that holds DBNull throws
                ' InvalidCastException; nullable columns are read as row("...") instead.
                Return CType(Me("Client_ID"), Integer)
            End Get
        End Property

        Public ReadOnly Property Client_Name() As String
            Get
                Return CType(Me("Client_Name"), String)
            End Get
        End Property

        Public ReadOnly Property Client_Address() As String
            Get
                Return CType(Me("Client_Address"), String)
            End Get
        End Property
    End Class
End Class
