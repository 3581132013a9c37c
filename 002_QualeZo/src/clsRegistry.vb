Option Strict On
Option Explicit On 

Imports Microsoft.Win32

Public Class clsRegistry
    ''' <summary>
    ''' Hive used by every member; it defaults to HKEY_CURRENT_USER. The Select Case blocks below
    ''' handle only CurrentUser, LocalMachine, ClassesRoot and Users. Any other hive leaves the key
    ''' unopened, so reads return their empty result and writes do nothing.
    ''' </summary>
    Private mhndlClassKey As RegistryHive = Microsoft.Win32.RegistryHive.CurrentUser
    ''' <summary>
    ''' Backslash-separated subkey path below the hive. Every member opens it afresh on each call
    ''' and closes it again, so no key handle is kept between calls.
    ''' </summary>
    Private mstrSectionKey As String
    ''' <summary>
    ''' Name of the single value that the Key*Value properties, ValueExists and DeleteValue read,
    ''' write or remove.
    ''' </summary>
    Private mstrValueKey As String
    ''' <summary>
    ''' Set only by the second constructor and read only by the ClassKey setter.
    ''' </summary>
    Private mstrMachineName As String = ""

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal MachineName As String)
        MyBase.New()
        mstrMachineName = MachineName
    End Sub

    Public Property ClassKey() As Microsoft.Win32.RegistryHive
        'The ClassKey refers to a defined subdirectory of the registry where
        'settings can be stored.
        Get
            Return mhndlClassKey
        End Get
        Set(ByVal Value As Microsoft.Win32.RegistryHive)
            'Connect to the meachine speicified by mstrMachineName
            'If mstrMachineName is empty then the current machine will be used
            mhndlClassKey = Value
            ' OpenRemoteBaseKey contacts the named machine, so an unreachable machine throws here.
            ' The key it returns is not stored, and every other member goes through the local
            ' Registry roots.
            If mstrMachineName <> "" Then RegistryKey.OpenRemoteBaseKey(mhndlClassKey, mstrMachineName)
        End Set
    End Property 'ClassKey

    Public Property SectionKey() As String
        '*SectionKey is where grouped registry settings will be stored.
        Get
            Return mstrSectionKey
        End Get

        Set(ByVal Value As String)
            mstrSectionKey = Value
        End Set
    End Property 'SectionKey

    Public Property ValueKey() As String
        '*ValueKey is the data structure that will store the information.
        Get
            Return mstrValueKey
        End Get

        Set(ByVal Value As String)
            mstrValueKey = Value
        End Set
    End Property 'ValueKey

    ''' <summary>
    ''' Opens the section read-only just to test for it, then closes it at once. False also results
    ''' for a hive outside the four handled.
    ''' </summary>
    Public ReadOnly Property KeyExists() As Boolean
        Get
            Dim clsKeySection As RegistryKey = Nothing

            Select Case mhndlClassKey
                Case RegistryHive.CurrentUser
                    clsKeySection = Registry.CurrentUser.OpenSubKey(mstrSectionKey, False)
                Case RegistryHive.LocalMachine
                    clsKeySection = Registry.LocalMachine.OpenSubKey(mstrSectionKey, False)
                Case RegistryHive.ClassesRoot
                    clsKeySection = Registry.ClassesRoot.OpenSubKey(mstrSectionKey, False)
                Case RegistryHive.Users
                    clsKeySection = Registry.Users.OpenSubKey(mstrSectionKey, False)
            End Select

            If clsKeySection Is Nothing Then
                Return False
            Else
                clsKeySection.Close()
                Return True
            End If
        End Get
    End Property 'KeyExists

    Public Property KeyIntegerValue() As Integer
        '*KeyIntegerValue is integer data
        Get
            Dim clsKeySection As RegistryKey = Nothing
            Dim intValue As Integer

            Select Case mhndlClassKey
                Case RegistryHive.CurrentUser
                    clsKeySection = Registry.CurrentUser.OpenSubKey(mstrSectionKey, False)
                Case RegistryHive.LocalMachine
                    clsKeySection = Registry.LocalMachine.OpenSubKey(mstrSectionKey, False)
                Case RegistryHive.ClassesRoot
                    clsKeySection = Registry.ClassesRoot.OpenSubKey(mstrSectionKey, False)
                Case RegistryHive.Users
                    clsKeySection = Registry.Users.OpenSubKey(mstrSectionKey, False)
            End Select

            ' A missing section or an unhandled hive reads as 0.
            If clsKeySection Is Nothing Then
                Return 0
            Else
                ' CInt turns a missing value (Nothing) into 0, so a missing value and a stored 0
                ' read the same; ValueExists tells them apart. A stored string such as "42"
                ' converts to 42, while a non-numeric string throws InvalidCastException.
                intValue = CInt(clsKeySection.GetValue(mstrValueKey))
                clsKeySection.Close()
            End If

            Return intValue
        End Get

        Set(ByVal Value As Integer)
            Dim clsKeySection As RegistryKey = Nothing

            ' Passing True asks for write access. OpenSubKey returns Nothing for a missing
            ' section, so the write is silently skipped; call CreateSectionKey first. An Integer
            ' is stored as a DWORD.
            Select Case mhndlClassKey
                Case RegistryHive.CurrentUser
                    clsKeySection = Registry.CurrentUser.OpenSubKey(mstrSectionKey, True)
                Case RegistryHive.LocalMachine
                    clsKeySection = Registry.LocalMachine.OpenSubKey(mstrSectionKey, True)
                Case RegistryHive.ClassesRoot
                    clsKeySection = Registry.ClassesRoot.OpenSubKey(mstrSectionKey, True)
                Case RegistryHive.Users
                    clsKeySection = Registry.Users.OpenSubKey(mstrSectionKey, True)
            End Select

            If Not clsKeySection Is Nothing Then
                If Not mstrValueKey Is Nothing Then
                    clsKeySection.SetValue(mstrValueKey, Value)
                    clsKeySection.Close()
                End If
            End If
        End Set
    End Property 'KeyIntegerValue

    ''' <summary>
    ''' AndAlso skips GetValue when the section did not open, and Finally closes the key on every
    ''' path, including when GetValue throws.
    ''' </summary>
    Public Function ValueExists() As Boolean
        Dim clsKeySection As RegistryKey = Nothing

        Select Case mhndlClassKey
            Case RegistryHive.CurrentUser
                clsKeySection = Registry.CurrentUser.OpenSubKey(mstrSectionKey, False)
            Case RegistryHive.LocalMachine
                clsKeySection = Registry.LocalMachine.OpenSubKey(mstrSectionKey, False)
            Case RegistryHive.ClassesRoot
                clsKeySection = Registry.ClassesRoot.OpenSubKey(mstrSectionKey, False)
            Case RegistryHive.Users
                clsKeySection = Registry.Users.OpenSubKey(mstrSectionKey, False)
        End Select

        Try
            Return Not clsKeySection Is Nothing AndAlso clsKeySection.GetValue(mstrValueKey) IsNot Nothing
        Finally
            If Not clsKeySection Is Nothing Then clsKeySection.Close()
        End Try
    End Function 'ValueExists

    Public Property KeyStringValue() As String
        '*KeyStringValue is a string.
        Get
            Dim clsKeySection As RegistryKey = Nothing

            Select Case mhndlClassKey
                Case RegistryHive.CurrentUser
                    clsKeySection = Registry.CurrentUser.OpenSubKey(mstrSectionKey, False)
                Case RegistryHive.LocalMachine
                    clsKeySection = Registry.LocalMachine.OpenSubKey(mstrSectionKey, False)
                Case RegistryHive.ClassesRoot
                    clsKeySection = Registry.ClassesRoot.OpenSubKey(mstrSectionKey, False)
                Case RegistryHive.Users
                    clsKeySection = Registry.Users.OpenSubKey(mstrSectionKey, False)
            End Select

            Try
                ' Returns "" for a missing section or value. Any other stored kind is turned into
                ' text by ToString, so a DWORD holding 5 reads as "5".
                If clsKeySection Is Nothing OrElse clsKeySection.GetValue(mstrValueKey) Is Nothing Then
                    Return ""
                Else
                    Return clsKeySection.GetValue(mstrValueKey).ToString
                End If
            Finally
                If Not clsKeySection Is Nothing Then clsKeySection.Close()
            End Try
        End Get
        Set(ByVal Value As String)
            Dim clsKeySection As RegistryKey = Nothing

            ' A string is stored as REG_SZ. As with the integer setter, a missing section means
            ' nothing is written and no error is raised.
            Select Case mhndlClassKey
                Case RegistryHive.CurrentUser
                    clsKeySection = Registry.CurrentUser.OpenSubKey(mstrSectionKey, True)
                Case RegistryHive.LocalMachine
                    clsKeySection = Registry.LocalMachine.OpenSubKey(mstrSectionKey, True)
                Case RegistryHive.ClassesRoot
                    clsKeySection = Registry.ClassesRoot.OpenSubKey(mstrSectionKey, True)
                Case RegistryHive.Users
                    clsKeySection = Registry.Users.OpenSubKey(mstrSectionKey, True)
            End Select

            If Not clsKeySection Is Nothing Then
                If Not mstrValueKey Is Nothing Then
                    clsKeySection.SetValue(mstrValueKey, Value)
                End If

                clsKeySection.Close()
            End If
        End Set
    End Property 'KeyStringValue

    Public Property KeyStringArrayValue() As String()
        '*KeyStringArrayValue is a string array.
        Get
            Dim clsKeySection As RegistryKey = Nothing

            Select Case mhndlClassKey
                Case RegistryHive.CurrentUser
                    clsKeySection = Registry.CurrentUser.OpenSubKey(mstrSectionKey, False)
                Case RegistryHive.LocalMachine
                    clsKeySection = Registry.LocalMachine.OpenSubKey(mstrSectionKey, False)
                Case RegistryHive.ClassesRoot
                    clsKeySection = Registry.ClassesRoot.OpenSubKey(mstrSectionKey, False)
                Case RegistryHive.Users
                    clsKeySection = Registry.Users.OpenSubKey(mstrSectionKey, False)
            End Select

            Try
                ' Returns Nothing rather than an empty array when the section or value is absent.
                ' CType throws InvalidCastException when the value is not a multi-string, for
                ' example a plain REG_SZ.
                If clsKeySection Is Nothing OrElse clsKeySection.GetValue(mstrValueKey) Is Nothing Then
                    Return Nothing
                Else
                    Return CType(clsKeySection.GetValue(mstrValueKey), String())
                End If
            Finally
                If Not clsKeySection Is Nothing Then clsKeySection.Close()
            End Try
        End Get
        Set(ByVal Value As String())
            Dim clsKeySection As RegistryKey = Nothing

            Select Case mhndlClassKey
                Case RegistryHive.CurrentUser
                    clsKeySection = Registry.CurrentUser.OpenSubKey(mstrSectionKey, True)
                Case RegistryHive.LocalMachine
                    clsKeySection = Registry.LocalMachine.OpenSubKey(mstrSectionKey, True)
                Case RegistryHive.ClassesRoot
                    clsKeySection = Registry.ClassesRoot.OpenSubKey(mstrSectionKey, True)
                Case RegistryHive.Users
                    clsKeySection = Registry.Users.OpenSubKey(mstrSectionKey, True)
            End Select

            If Not clsKeySection Is Nothing Then
                If Not mstrValueKey Is Nothing Then
                    ' The explicit MultiString kind stores the array as REG_MULTI_SZ, which the
                    ' getter's CType to String() expects.
                    clsKeySection.SetValue(mstrValueKey, Value, RegistryValueKind.MultiString)
                End If

                clsKeySection.Close()
            End If
        End Set
    End Property 'KeyStringArrayValue

    ''' <summary>
    ''' CreateSubKey opens the section if it already exists and otherwise creates it along with any
    ''' missing parent keys, so "A\B\C" works in one call. It returns True whenever it completes.
    ''' With an unhandled hive clsKeySection stays Nothing, and Close throws NullReferenceException.
    ''' </summary>
    Public Function CreateSectionKey() As Boolean
        '**Returns the TRUE on success or else FALSE.
        Dim clsKeySection As RegistryKey = Nothing

        Select Case mhndlClassKey
            Case RegistryHive.CurrentUser
                clsKeySection = Registry.CurrentUser.CreateSubKey(mstrSectionKey)
            Case RegistryHive.LocalMachine
                clsKeySection = Registry.LocalMachine.CreateSubKey(mstrSectionKey)
            Case RegistryHive.ClassesRoot
                clsKeySection = Registry.ClassesRoot.CreateSubKey(mstrSectionKey)
            Case RegistryHive.Users
                clsKeySection = Registry.Users.CreateSubKey(mstrSectionKey)
        End Select

        clsKeySection.Close()
        Return True
    End Function 'CreateSectionKey

    ''' <summary>
    ''' DeleteSubKeyTree removes the section together with all its values and every subkey beneath
    ''' it.
    ''' </summary>
    Public Sub DeleteKey()
        '(Used to delete Key AND Section Key)

        Select Case mhndlClassKey
            Case RegistryHive.CurrentUser
                Registry.CurrentUser.DeleteSubKeyTree(mstrSectionKey)
            Case RegistryHive.LocalMachine
                Registry.LocalMachine.DeleteSubKeyTree(mstrSectionKey)
            Case RegistryHive.ClassesRoot
                Registry.ClassesRoot.DeleteSubKeyTree(mstrSectionKey)
            Case RegistryHive.Users
                Registry.Users.DeleteSubKeyTree(mstrSectionKey)
        End Select
        Return
    End Sub 'DeleteKey

    ''' <summary>
    ''' RegistryKey.DeleteValue throws ArgumentException when the value does not exist. The GetValue
    ''' recheck afterwards sets True once the value is gone; otherwise the result keeps the
    ''' function's default of False. A missing section or unhandled hive leaves clsKeySection
    ''' Nothing, and the first call on it throws NullReferenceException.
    ''' </summary>
    Public Function DeleteValue() As Boolean
        '**Returns the TRUE on success or else FALSE.
        '(This code assumes the passed Key is of type ValueKey.)
        Dim clsKeySection As RegistryKey = Nothing

        Select Case mhndlClassKey
            Case RegistryHive.CurrentUser
                clsKeySection = Registry.CurrentUser.OpenSubKey(mstrSectionKey, True)
            Case RegistryHive.LocalMachine
                clsKeySection = Registry.LocalMachine.OpenSubKey(mstrSectionKey, True)
            Case RegistryHive.ClassesRoot
                clsKeySection = Registry.ClassesRoot.OpenSubKey(mstrSectionKey, True)
            Case RegistryHive.Users
                clsKeySection = Registry.Users.OpenSubKey(mstrSectionKey, True)
        End Select

        clsKeySection.DeleteValue(mstrValueKey)

        If clsKeySection.GetValue(mstrValueKey) Is Nothing Then
            DeleteValue = True
        End If
        clsKeySection.Close()
    End Function 'DeleteValue

    ''' <summary>
    ''' Collects value names only, through GetValueNames; subkey names come from EnumerateSections.
    ''' Both outputs are reset first, so a missing section yields Nothing and a count of 0.
    ''' </summary>
    Public Sub EnumerateValues(ByRef sKeyNames As String(), ByRef iKeyCount As Integer)
        '(Used to enumerate values under a SectionKey (the ValueKey need
        'not be set) AND subkeys under a SectionKey (the ValueKey is left empty).)

        Dim clsKeySection As RegistryKey = Nothing
        Dim intIter As Integer

        iKeyCount = 0
        sKeyNames = Nothing

        Select Case mhndlClassKey
            Case RegistryHive.CurrentUser
                clsKeySection = Registry.CurrentUser.OpenSubKey(mstrSectionKey)
            Case RegistryHive.LocalMachine
                clsKeySection = Registry.LocalMachine.OpenSubKey(mstrSectionKey)
            Case RegistryHive.ClassesRoot
                clsKeySection = Registry.ClassesRoot.OpenSubKey(mstrSectionKey)
            Case RegistryHive.Users
                clsKeySection = Registry.Users.OpenSubKey(mstrSectionKey)
        End Select


        If Not clsKeySection Is Nothing Then
            ' Growth trace: the array starts with one slot. Each name fills slot intIter and then
            ' adds one more, so three names leave four slots with the last one empty. The final
            ' ReDim Preserve to intIter - 1 trims that to three. With no values it becomes ReDim
            ' to -1, an empty array, and the count is 0.
            ReDim sKeyNames(0)
            For Each strValueName As String In clsKeySection.GetValueNames()
                sKeyNames(intIter) = strValueName
                ReDim Preserve sKeyNames(intIter + 1)
                intIter = intIter + 1
            Next strValueName

            ReDim Preserve sKeyNames(intIter - 1)
            iKeyCount = sKeyNames.Length
            clsKeySection.Close()
        End If
    End Sub 'EnumerateValues

    ''' <summary>
    ''' Lists the names of immediate subkeys only. sSect is not cleared first, so when the section
    ''' is missing it keeps whatever the caller passed in while iSectCount is 0.
    ''' </summary>
    Public Sub EnumerateSections(ByRef sSect As String(), ByRef iSectCount As Integer)

        '*SectionKey is where grouped registry settings will be stored.
        Dim clsKeySection As RegistryKey = Nothing
        iSectCount = 0

        Select Case mhndlClassKey
            Case RegistryHive.CurrentUser
                clsKeySection = Registry.CurrentUser.OpenSubKey(mstrSectionKey)
            Case RegistryHive.LocalMachine
                clsKeySection = Registry.LocalMachine.OpenSubKey(mstrSectionKey)
            Case RegistryHive.ClassesRoot
                clsKeySection = Registry.ClassesRoot.OpenSubKey(mstrSectionKey)
            Case RegistryHive.Users
                clsKeySection = Registry.Users.OpenSubKey(mstrSectionKey)
        End Select


        'Retrieve subkey names using GetSubKeyNames()
        If Not clsKeySection Is Nothing Then
            sSect = clsKeySection.GetSubKeyNames
            iSectCount = sSect.Length
            clsKeySection.Close()
        End If
    End Sub 'EnumerateSections

End Class
