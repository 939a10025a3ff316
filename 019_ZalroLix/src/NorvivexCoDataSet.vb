Imports System.Data.SqlClient

''' <summary>
''' The recorders, their cards and channels as the console reads them from the NorvivexCo database
''' (OfflineRecordServers, OfflineCard, OfflineChannel). A value that is NULL in the database reads as 0 or "".
''' </summary>
Partial Public Class NorvivexCoDataSet
    Inherits DataSet

    ''' <summary>
    ''' The three tables are ReadOnly fields, so callers and adapters always reach the same table
    ''' objects that New adds to Tables.
    ''' </summary>
    Public ReadOnly OfflineRecordServers As New OfflineRecordServersDataTable
    Public ReadOnly OfflineCard As New OfflineCardDataTable
    Public ReadOnly OfflineChannel As New OfflineChannelDataTable

    Public Sub New()
        ' No relations or constraints link the tables, so a card's RecordServerID or a channel's
        ' CardID is never checked against the other table.
        Tables.Add(OfflineRecordServers)
        Tables.Add(OfflineCard)
        Tables.Add(OfflineChannel)
    End Sub

    ''' <summary>
    ''' This is the base of every row type. Value turns DBNull into Nothing when read, and Text
    ''' turns it into "", which is how the typed properties read NULL as 0 or "".
    ''' </summary>
    Public MustInherit Class NorvivexCoRow
        Inherits DataRow

        Protected Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property Value(ByVal sColumn As String) As Object
            Get
                ' CInt(Nothing) is 0, so each integer property built on Value reads a NULL column
                ' as 0 rather than throwing.
                If IsDBNull(Me(sColumn)) Then Return Nothing
                Return Me(sColumn)
            End Get
            Set(ByVal value As Object)
                Me(sColumn) = value
            End Set
        End Property

        Protected Function Text(ByVal sColumn As String) As String
            ' CStr converts a non-string column to text; a missing column name throws from
            ' Me(sColumn) rather than reading as "".
            Return If(IsDBNull(Me(sColumn)), "", CStr(Me(sColumn)))
        End Function
    End Class

    ''' <summary>
    ''' TRow fixes the row type both for TypedTableBase's typed enumeration and for
    ''' NewRowFromBuilder below.
    ''' </summary>
    Public MustInherit Class NorvivexCoDataTable(Of TRow As NorvivexCoRow)
        Inherits TypedTableBase(Of TRow)

        Protected Sub New(ByVal sName As String)
            ' No columns are declared here. SqlDataAdapter.Fill adds them from the SELECT's
            ' result, so each property's column name must match a name in its adapter's query.
            TableName = sName
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' The row constructors are Friend or Protected, so Activator needs NonPublic Or
            ' Instance to find them; without these flags, creating a row during Fill would fail.
            Return CType(Activator.CreateInstance(GetType(TRow), Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {builder}, Nothing), DataRow)
        End Function

        Protected Overrides Function GetRowType() As Type
            ' DataTable uses this type when it builds rows, so rows read back from the table can
            ' be cast to TRow.
            Return GetType(TRow)
        End Function
    End Class

    Public Class OfflineRecordServersDataTable
        Inherits NorvivexCoDataTable(Of OfflineRecordServersRow)

        Public Sub New()
            MyBase.New("OfflineRecordServers")
        End Sub
    End Class

    Public Class OfflineRecordServersRow
        Inherits NorvivexCoRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public ReadOnly Property ServerID As Integer
            Get
                Return CInt(Value("ServerID"))
            End Get
        End Property
        Public Property ServerName As String
            Get
                Return Text("ServerName")
            End Get
            Set(ByVal value As String)
                Me.Value("ServerName") = value
            End Set
        End Property
        Public ReadOnly Property ServerIP As String
            Get
                Return Text("ServerIP")
            End Get
        End Property
        Public Property UserName As String
            Get
                Return Text("UserName")
            End Get
            Set(ByVal value As String)
                Me.Value("UserName") = value
            End Set
        End Property
        Public Property Password As String
            Get
                Return Text("Password")
            End Get
            Set(ByVal value As String)
                Me.Value("Password") = value
            End Set
        End Property
        Public Property THWPath As String
            Get
                Return Text("THWPath")
            End Get
            Set(ByVal value As String)
                Me.Value("THWPath") = value
            End Set
        End Property
        Public Property IsActive As Integer
            Get
                ' IsActive reads as an Integer (NULL reads as 0), unlike a card's iActive, which
                ' is Boolean.
                Return CInt(Value("IsActive"))
            End Get
            Set(ByVal value As Integer)
                Me.Value("IsActive") = value
            End Set
        End Property
    End Class

    Public Class OfflineCardDataTable
        Inherits NorvivexCoDataTable(Of OfflineCardRow)

        Public Sub New()
            MyBase.New("OfflineCard")
        End Sub
    End Class

    Public Class OfflineCardRow
        Inherits NorvivexCoRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public ReadOnly Property CardID As Integer
            Get
                Return CInt(Value("CardID"))
            End Get
        End Property
        Public ReadOnly Property RecordServerID As Integer
            Get
                Return CInt(Value("RecordServerID"))
            End Get
        End Property
        Public ReadOnly Property CardNum As Integer
            Get
                Return CInt(Value("CardNum"))
            End Get
        End Property
        ''' <summary>
        ''' A card whose iActive is NULL counts as active.
        ''' </summary>
        Public ReadOnly Property iActive As Boolean
            Get
                ' A stored 0 reads False and any other number True; the OrElse keeps a NULL True,
                ' where CBool(Nothing) alone would give False.
                Return Value("iActive") Is Nothing OrElse CBool(Value("iActive"))
            End Get
        End Property
    End Class

    Public Class OfflineChannelDataTable
        Inherits NorvivexCoDataTable(Of OfflineChannelRow)

        Public Sub New()
            MyBase.New("OfflineChannel")
        End Sub
    End Class

    Public Class OfflineChannelRow
        Inherits NorvivexCoRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public ReadOnly Property ChannelID As Integer
            Get
                Return CInt(Value("ChannelID"))
            End Get
        End Property
        Public ReadOnly Property CardID As Integer
            Get
                Return CInt(Value("CardID"))
            End Get
        End Property
        Public ReadOnly Property ChannelNum As Integer
            Get
                Return CInt(Value("ChannelNum"))
            End Get
        End Property
        Public Property Name As String
            Get
                Return Text("Name")
            End Get
            Set(ByVal value As String)
                Me.Value("Name") = value
            End Set
        End Property
        Public Property chComment As String
            Get
                Return Text("chComment")
            End Get
            Set(ByVal value As String)
                Me.Value("chComment") = value
            End Set
        End Property
        Public Property OutputFileType As Integer
            Get
                Return CInt(Value("OutputFileType"))
            End Get
            Set(ByVal value As Integer)
                Me.Value("OutputFileType") = value
            End Set
        End Property
    End Class
End Class

Namespace NorvivexCoDataSetTableAdapters

    ''' <summary>
    ''' Fills a table of NorvivexCoDataSet from the database of frmMain.g_connectionstring.
    ''' </summary>
    Public MustInherit Class NorvivexCoTableAdapter
        Inherits System.ComponentModel.Component

        ''' <summary>
        ''' With the default True, a refill replaces the rows. With False, rows are appended, and
        ''' since no table declares a primary key, a second Fill repeats every row.
        ''' </summary>
        Public ClearBeforeFill As Boolean = True

        Protected Function Fill(ByVal dataTable As DataTable, ByVal sSql As String) As Integer
            If ClearBeforeFill Then dataTable.Clear()
            ' The adapter opens and closes its own connection from frmMain.g_connectionstring,
            ' which must be set before any Fill; Fill returns the number of rows added.
            Using da As New SqlDataAdapter(sSql, frmMain.g_connectionstring)
                Return da.Fill(dataTable)
            End Using
        End Function
    End Class

    Public Class OfflineRecordServersTableAdapter
        Inherits NorvivexCoTableAdapter

        Public Overloads Function Fill(ByVal dataTable As NorvivexCoDataSet.OfflineRecordServersDataTable) As Integer
            ' ServerID order is the order in which the servers' rows sit in the table.
            Return Fill(dataTable, "SELECT ServerID, ServerName, ServerIP, UserName, Password, IsActive, THWPath FROM OfflineRecordServers ORDER BY ServerID")
        End Function
    End Class

    Public Class OfflineCardTableAdapter
        Inherits NorvivexCoTableAdapter

        Public Overloads Function Fill(ByVal dataTable As NorvivexCoDataSet.OfflineCardDataTable) As Integer
            ' Cards are ordered by CardNum across all servers, not grouped by RecordServerID.
            Return Fill(dataTable, "SELECT CardID, RecordServerID, CardNum, iActive FROM OfflineCard ORDER BY CardNum")
        End Function
    End Class

    Public Class OfflineChannelTableAdapter
        Inherits NorvivexCoTableAdapter

        Public Overloads Function Fill(ByVal dataTable As NorvivexCoDataSet.OfflineChannelDataTable) As Integer
            ' The query also returns columns that OfflineChannelRow has no property for, such as
            ' FaxDetection or SaveMode; Fill still adds them, and they are reachable through Value
            ' with their names.
            Return Fill(dataTable, "SELECT ChannelID, CardID, ChannelNum, Name, chComment, chOutPhoneNum, OutputFileType, FaxDetection, FaxDecoding, " &
                        "SlienceDetection, DeleteStars, MdcDetection, CheckDisConnected, SaveMode FROM OfflineChannel ORDER BY CardID, ChannelNum")
        End Function
    End Class
End Namespace
