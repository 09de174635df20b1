''' <summary>
''' Holds a version string with an optional build date and display name, and gives versions one
''' ordering used by sorting, the comparison operators and newest-version searches. CompareVersionTo
''' is the core: dotted versions are compared numerically, and build dates are compared instead when
''' either side contains an X placeholder. The operators, IComparable.CompareTo and the shared
''' CompareVersion overload for versions all delegate to it. Subclasses use the protected
''' constructor and setters to fill values after construction.
''' </summary>
Public Class InstallableVersion : Implements IComparable
    Public Overridable Property Version() As String
        Get
            Return _Version
        End Get
        Protected Set(ByVal value As String)
            If value IsNot Nothing Then
                _Version = value
            Else
                _Version = "0.0.0.0"
            End If
        End Set
    End Property
    Private _Version As String = "0.0.0.0"

    Public Overridable Property VersionDate As DateTime
        Get
            Return _VersionDate
        End Get
        Protected Set(ByVal value As DateTime)
            _VersionDate = value
        End Set
    End Property
    Private _VersionDate As DateTime = New DateTime(1900, 1, 1)

    Public Property DisplayName As String = Nothing

    Public Sub New(version As String)
        If version Is Nothing Then Throw New ArgumentNullException("version")
        _Version = version
    End Sub

    Public Sub New(version As String, versionDate As DateTime)
        Me.New(version)
        _VersionDate = versionDate
    End Sub

    Public Sub New(version As String, versionDate As DateTime, displayName As String)
        Me.New(version)
        _VersionDate = versionDate
        _DisplayName = displayName
    End Sub

    ''' <summary>
    ''' For subclasses that read their values after construction; version and date stay at the field
    ''' defaults until set.
    ''' </summary>
    Protected Sub New()
    End Sub

    Public Overridable Function CompareVersionTo(cyrozaVersion As InstallableVersion) As Integer
        ' Any version ranks above Nothing.
        If cyrozaVersion Is Nothing Then Return 1
        If Not (Version.ToUpper().Contains("X") Or cyrozaVersion.Version.ToUpper.Contains("X")) Then
            Return CompareVersion(Version, cyrozaVersion.Version)
        Else
            Return VersionDate.CompareTo(cyrozaVersion.VersionDate)
        End If
    End Function

    Public Shared Function CompareVersion(Version1 As InstallableVersion, Version2 As InstallableVersion) As Integer
        Return Version1.CompareVersionTo(Version2)
    End Function

    Public Shared Function CompareVersion(Version1 As String, Version2 As String) As Integer
        If String.IsNullOrWhiteSpace(Version1) And String.IsNullOrWhiteSpace(Version2) Then Return 0
        If String.IsNullOrWhiteSpace(Version1) And Not String.IsNullOrWhiteSpace(Version2) Then Return -1
        If Not String.IsNullOrWhiteSpace(Version1) And String.IsNullOrWhiteSpace(Version2) Then Return 1

        ' X reaches this point only through direct calls; it becomes 9999, so 1.X sorts above 1.5.
        Version1 = Version1.ToUpper.Replace("X", "9999")
        Version2 = Version2.ToUpper.Replace("X", "9999")

        Try
            Dim v1 As New Version(Version1)
            Dim v2 As New Version(Version2)
            Return v1.CompareTo(v2)
        Catch
            ' System.Version needs at least two parts, so a single number such as "17" is read
            ' here as "17.0".
            Try
                Dim v1 As New Version(If(Version1.Contains("."), Version1, Version1 & ".0"))
                Dim v2 As New Version(If(Version2.Contains("."), Version2, Version2 & ".0"))
                Return v1.CompareTo(v2)
            Catch ex2 As Exception
                ' If both parses fail, equal strings give 0 and any other pair gives -1, whichever
                ' side comes first.
                If Version1 = Version2 Then Return 0
                Return -1
            End Try
        End Try
    End Function

    Public Overrides Function ToString() As String
        If DisplayName IsNot Nothing Then
            Return DisplayName
        Else
            Return _Version
        End If
    End Function

    Public Shared Operator =(V1 As InstallableVersion, V2 As InstallableVersion) As Boolean
        ' Handles Nothing on either side before calling CompareVersionTo; the ordering operators
        ' below call it on V1 directly, so V1 must not be Nothing there.
        If V1 Is Nothing And V2 Is Nothing Then Return True
        If V1 Is Nothing Or V2 Is Nothing Then Return False
        Return V1.CompareVersionTo(V2) = 0
    End Operator

    Public Shared Operator <>(V1 As InstallableVersion, V2 As InstallableVersion) As Boolean
        Return Not V1 = V2
    End Operator

    Public Shared Operator <(V1 As InstallableVersion, V2 As InstallableVersion) As Boolean
        Return V1.CompareVersionTo(V2) < 0
    End Operator

    Public Shared Operator >(V1 As InstallableVersion, V2 As InstallableVersion) As Boolean
       Return V1.CompareVersionTo(V2) > 0
    End Operator

    Public Shared Operator <=(V1 As InstallableVersion, V2 As InstallableVersion) As Boolean
        Return V1.CompareVersionTo(V2) <= 0
    End Operator

    Public Shared Operator >=(V1 As InstallableVersion, V2 As InstallableVersion) As Boolean
        Return V1.CompareVersionTo(V2) >= 0
    End Operator

    Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
        ' DirectCast throws InvalidCastException for other types; Nothing ranks below this
        ' instance.
        Return Me.CompareVersionTo(DirectCast(obj, InstallableVersion))
    End Function
End Class
