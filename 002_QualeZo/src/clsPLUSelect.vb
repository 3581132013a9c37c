''' <summary>
''' This class stores PLU Objects
''' </summary>
Public Class clsPLUSelect
    ''' <summary>
    ''' Holds one selection entry. All five values are plain fields set through the properties
    ''' below, with no checks on them.
    ''' </summary>
    Private mintPLUSelID As Integer = 0
    ''' <summary>
    ''' Starts at 0. The clsPLUConf indexer setter sets it to 1 whenever an entry is assigned
    ''' through it, whatever status the assigned object carried.
    ''' </summary>
    Private mintPLUSelStatus As Integer = 0
    Private mstrPLUSelKind As String = ""
    Private mstrPLUSelText As String = ""
    ''' <summary>
    ''' The clsPLUConf indexer copies this field in both directions, together with the ID, kind and
    ''' text.
    ''' </summary>
    Private mstrPLUSelSource As String = ""
    Public Property PLUSelID() As Integer
        Get
            Return mintPLUSelID
        End Get
        Set(ByVal value As Integer)
            mintPLUSelID = value
        End Set
    End Property
    Public Property PLUSelKind() As String
        Get
            Return mstrPLUSelKind
        End Get
        Set(ByVal value As String)
            mstrPLUSelKind = value
        End Set
    End Property
    Public Property PLUSelText() As String
        Get
            Return mstrPLUSelText
        End Get
        Set(ByVal value As String)
            mstrPLUSelText = value
        End Set
    End Property
    Public Property PLUSelStatus() As Integer
        Get
            Return mintPLUSelStatus
        End Get
        Set(ByVal value As Integer)
            mintPLUSelStatus = value
        End Set
    End Property
    Public Property PLUSelSource() As String
        Get
            Return mstrPLUSelSource
        End Get
        Set(ByVal value As String)
            mstrPLUSelSource = value
        End Set
    End Property
End Class
