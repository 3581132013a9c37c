''' <summary>
''' This class stores the PLU search parameters
''' </summary>
Public Class clsPLUConf
    ''' <summary>
    ''' Empty defaults mean GetPLUPageRequest writes no where elements until a PLU number is set.
    ''' </summary>
    Private mPLUWherePLU As String = ""
    Private mPLUWhereMod As String = ""
    ''' <summary>
    ''' When not empty, this value is trimmed and written as a source attribute on both where
    ''' elements.
    ''' </summary>
    Private mPLUWherePLUSource As String = ""
    ''' <summary>
    ''' Zero or a negative value makes GetPLUPageRequest fall back to a page size of 100.
    ''' </summary>
    Private mPLUPageSize As Integer = 0
    Public Property PLUWherePLU() As String
        Get
            Return mPLUWherePLU
        End Get
        Set(ByVal value As String)
            mPLUWherePLU = value
        End Set
    End Property
    Public Property PLUWhereMod() As String
        Get
            Return mPLUWhereMod
        End Get
        Set(ByVal value As String)
            mPLUWhereMod = value
        End Set
    End Property
    Public Property PLUPageSize() As Integer
        Get
            Return mPLUPageSize
        End Get
        Set(ByVal value As Integer)
            mPLUPageSize = value
        End Set
    End Property
    ''' <summary>
    ''' This array backs the default indexer. It starts as Nothing and no member here sizes it, so
    ''' it must already hold an element at an index before that index is read or written.
    ''' </summary>
    Private mPLUSelect() As clsPLUSelect = Nothing
    ''' <summary>
    ''' This is the default property, so an instance can be indexed directly. The getter returns a
    ''' new copy, so changing the returned object does not change the stored element.
    ''' </summary>
    Default Public Property PLUSelect(ByVal vIndex As Integer) As clsPLUSelect
        Get
            Dim tmpPLUSelect As New clsPLUSelect()
            With tmpPLUSelect
                .PLUSelID = mPLUSelect(vIndex).PLUSelID
                .PLUSelKind = mPLUSelect(vIndex).PLUSelKind
                .PLUSelText = mPLUSelect(vIndex).PLUSelText
                .PLUSelStatus = mPLUSelect(vIndex).PLUSelStatus
                .PLUSelSource = mPLUSelect(vIndex).PLUSelSource
            End With
            Return tmpPLUSelect
        End Get
        Set(ByVal value As clsPLUSelect)
            ' The setter copies the fields into the existing element instead of replacing it. It
            ' ignores the incoming status and always sets the stored status to 1.
            With value
                mPLUSelect(vIndex).PLUSelID = .PLUSelID
                mPLUSelect(vIndex).PLUSelKind = .PLUSelKind
                mPLUSelect(vIndex).PLUSelText = .PLUSelText
                mPLUSelect(vIndex).PLUSelSource = .PLUSelSource
                mPLUSelect(vIndex).PLUSelStatus = 1
            End With
        End Set
    End Property
    Public Property PLUWherePLUSource() As String
        Get
            Return mPLUWherePLUSource
        End Get
        Set(ByVal value As String)
            mPLUWherePLUSource = value
        End Set
    End Property
    ''' <summary>
    ''' Builds the PLUSelect request as one XML string by plain concatenation, so every value is
    ''' inserted exactly as it is stored.
    ''' </summary>
    Public Function GetPLUPageRequest() As String

        Dim strBackPLUPageRequest As String
        strBackPLUPageRequest = "<?xml version='1.0' encoding='UTF-8'?>"
        strBackPLUPageRequest = strBackPLUPageRequest & "<domain:PLUSelect xmlns:xsi='http://www.w3.org/2001/XMLSchema-instance' xmlns:domain='urn:belterix-sapphire:np.domain.2001-07-01'>"
        ' Both where elements are written only when a PLU number is set. The modifier element is
        ' included even when the modifier is empty, so PLU 123 with no modifier gives an empty
        ' PLUModifier element.
        If Not String.IsNullOrEmpty(mPLUWherePLU) Then
            If String.IsNullOrEmpty(mPLUWherePLUSource) Then
                strBackPLUPageRequest = strBackPLUPageRequest & "    <where kind='PLUNumber'>" & mPLUWherePLU & "</where>"
                strBackPLUPageRequest = strBackPLUPageRequest & "    <where kind='PLUModifier'>" & mPLUWhereMod & "</where>"
            Else
                strBackPLUPageRequest = strBackPLUPageRequest & "    <where kind='PLUNumber' source='" & mPLUWherePLUSource.Trim() & "'>" & mPLUWherePLU & "</where>"
                strBackPLUPageRequest = strBackPLUPageRequest & "    <where kind='PLUModifier' source='" & mPLUWherePLUSource.Trim() & "'>" & mPLUWhereMod & "</where>"
            End If


        End If
        ' A page size of 25 gives "<pageSize>25    </pageSize>", with spaces before the closing
        ' tag. A page size of 0 or less gives "<pageSize>100</pageSize>".
        If mPLUPageSize > 0 Then
            strBackPLUPageRequest = strBackPLUPageRequest & "    <pageSize>"
            strBackPLUPageRequest = strBackPLUPageRequest & mPLUPageSize.ToString
            strBackPLUPageRequest = strBackPLUPageRequest & "    </pageSize>"
        Else
            strBackPLUPageRequest = strBackPLUPageRequest & "    <pageSize>100</pageSize>"
        End If
        ' The request always asks for the first page only.
        strBackPLUPageRequest = strBackPLUPageRequest & "    <page>1</page>"
        strBackPLUPageRequest = strBackPLUPageRequest & "</domain:PLUSelect>"


        Return strBackPLUPageRequest
    End Function
End Class
