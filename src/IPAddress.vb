Imports System.Net
Imports System.Text.RegularExpressions

<Serializable()> _
Public Class IPAddress

    ' The actual address
    Private _strAddress As String = ""

    ' Gets or sets the value of the address, validating on set
    Public Property Value() As String
        Get
            Return _strAddress
        End Get
        Set(ByVal Value As String)

            If Value = String.Empty Then
                _strAddress = "0.0.0.0"
            ElseIf Validate(Value) Then
                _strAddress = Value
            Else
                Throw New ApplicationException("Cannot set invalid IP Address: [" & Value & "]")
            End If
        End Set
    End Property

    ' Initializing address to "0.0.0.0"
    Public Sub New(ByVal strValue As String)
        Me.Value = strValue
    End Sub
    Public Sub New()
        Me.New("")
    End Sub

    ' Checks whether the address is empty or "0.0.0.0"
    Public Overloads Shared Function IsEmptyOrZero(ByVal strAddress As String) As Boolean
        If (strAddress = String.Empty) Or (strAddress = "0.0.0.0") Then
            Return True
        End If
        Return False
    End Function
    Public Overloads Function IsEmptyOrZero() As Boolean
        Return IsEmptyOrZero(_strAddress)
    End Function

    ' Validates address, confirming that it really is
    ' address-shaped
    Public Overloads Shared Function Validate(ByVal strAddress As String) As Boolean
        ' Four dot-separated octets, each 0–255: one or two digits (a leading zero such as "07" is
        ' allowed), 1xx, 200–249 or 250–255; "256" and "001" fail.
        Dim re As New Regex("^(((\d{1,2})|(1\d{2})|(2[0-4]\d)|(25[0-5]))\.){3}((\d{1,2})|(1\d{2})|(2[0-4]\d)|(25[0-5]))$")
        Return re.IsMatch(strAddress)
    End Function
    Public Overloads Function Validate() As Boolean
        Return Validate(_strAddress)
    End Function

    ' Converts the addresses to Long, and
    ' validates against Min and Max
    Public Overloads Shared Function IsInRange(ByVal strAddress As String, ByVal strMin As String, ByVal strMax As String) As Boolean
        Dim lngValue, lngMin, lngMax As Long
        lngValue = ToLong(strAddress)
        lngMin = ToLong(strMin)
        lngMax = ToLong(strMax)
        ' Bounds are inclusive; a reversed range throws instead of returning False, and any
        ' invalid address has already thrown from ToLong.
        If lngMin > lngMax Then
            Throw New ApplicationException("Invalid Range: " & strMin & " to " & strMax)
        Else
            Return ((lngValue >= lngMin) And (lngValue <= lngMax))
        End If
    End Function
    Public Overloads Shared Function IsInRange(ByVal strAddress As IPAddress, ByVal strMin As IPAddress, ByVal strMax As IPAddress) As Boolean
        Return IsInRange(strAddress.ToString(), strMin.ToString(), strMax.ToString())
    End Function
    Public Overloads Function IsInRange(ByVal strMin As String, ByVal strMax As String) As Boolean
        Return IsInRange(_strAddress, strMin, strMax)
    End Function
    Public Overloads Function IsInRange(ByVal strMin As IPAddress, ByVal strMax As IPAddress) As Boolean
        Return IsInRange(_strAddress, strMin.ToString(), strMax.ToString())
    End Function

    ' Converts an address to Long
    Public Overloads Shared Function ToLong(ByVal strAddress As String) As Long
        Dim aryAddress() As String
        aryAddress = strAddress.Split("."c)

        ' Validation ensures that four parts exist before they are indexed below.
        If Not Validate(strAddress) Then
            Throw New ApplicationException("Invalid IP Address: """ & strAddress & """")
        End If

        For intCount As Integer = 0 To 3
            aryAddress(intCount) = aryAddress(intCount).PadLeft(3, "0"c)
        Next

        Return CLng(String.Join("", aryAddress))
    End Function
    Public Overloads Function ToLong() As Long
        Return ToLong(_strAddress)
    End Function

    ' Returns value as string
    Public Overrides Function ToString() As String
        Return _strAddress
    End Function

    ' This can be used to return the .NET Framework's type
    Public Function ToIPAddress() As System.Net.IPAddress
        Try
            ' Parse failures are rethrown as ApplicationException, with the original as the inner
            ' exception.
            Return Net.IPAddress.Parse(_strAddress)
        Catch ex As Exception
            Throw New ApplicationException("Error in ToIPAddress(): Address fails System.Net.IPAddress.Parse()", ex)
        End Try
    End Function
End Class
