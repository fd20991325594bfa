Public Class IPAddressTests

    <Fact>
    Sub HoldsValidAddressAndStoresZeroForEmpty()
        Assert.Equal("10.0.0.5", New IPAddress("10.0.0.5").ToString())
        Assert.Equal("0.0.0.0", New IPAddress().Value)
        Assert.Equal("0.0.0.0", New IPAddress(Nothing).Value)
        Dim ex = Assert.Throws(Of ApplicationException)(Function() New IPAddress("10.0.0.256"))
        Assert.Contains("[10.0.0.256]", ex.Message)
    End Sub

    ''' <summary>
    ''' A leading zero passes in the two-digit octet 05 but fails in the three-digit 010, so changes
    ''' to octet parsing must keep that split.
    ''' </summary>
    <Theory>
    <InlineData("0.0.0.0", True)>
    <InlineData("255.255.255.255", True)>
    <InlineData("05.199.249.250", True)>
    <InlineData("010.1.1.1", False)>
    <InlineData("1.1.1.256", False)>
    <InlineData("1.2.3", False)>
    <InlineData("1.2.3.4.5", False)>
    Sub ValidatesFourOctets(address As String, expected As Boolean)
        Assert.Equal(expected, IPAddress.Validate(address))
        ' Only valid rows build an instance, since the constructor throws on invalid input.
        If expected Then Assert.True(New IPAddress(address).Validate())
    End Sub

    <Theory>
    <InlineData("", True)>
    <InlineData("0.0.0.0", True)>
    <InlineData("0.0.0.1", False)>
    Sub IsEmptyOrZeroOnlyForEmptyAndZero(address As String, expected As Boolean)
        Assert.Equal(expected, IPAddress.IsEmptyOrZero(address))
        Assert.Equal(expected, New IPAddress(address).IsEmptyOrZero())
    End Sub

    <Theory>
    <InlineData("10.0.0.1", True)>
    <InlineData("10.0.0.255", True)>
    <InlineData("10.0.0.0", False)>
    <InlineData("10.0.1.0", False)>
    Sub RangeIsInclusive(address As String, expected As Boolean)
        Assert.Equal(expected, IPAddress.IsInRange(address, "10.0.0.1", "10.0.0.255"))
    End Sub

    <Fact>
    Sub ChecksRangeThroughEveryOverload()
        Dim ip As New IPAddress("10.0.0.5"), low As New IPAddress("10.0.0.1"), high As New IPAddress("10.0.0.9")
        Assert.True(IPAddress.IsInRange(ip, low, high))
        Assert.True(ip.IsInRange("10.0.0.1", "10.0.0.5"))
        Assert.False(ip.IsInRange(high, high))
        Dim ex = Assert.Throws(Of ApplicationException)(Function() ip.IsInRange(high, low))
        Assert.StartsWith("Invalid Range: ", ex.Message)
        Assert.Throws(Of ApplicationException)(Function() IPAddress.IsInRange("10.0.0", "10.0.0.1", "10.0.0.9"))
    End Sub

    <Fact>
    Sub ConvertsToOrderedLong()
        Assert.Equal(1002003004L, IPAddress.ToLong("1.2.3.4"))
        Assert.Equal(255255255255L, New IPAddress("255.255.255.255").ToLong())
        Assert.Throws(Of ApplicationException)(Function() IPAddress.ToLong("1.2.3"))
    End Sub

    <Fact>
    Sub ConvertsToSystemNetAddress()
        Assert.Equal(System.Net.IPAddress.Parse("10.0.0.5"), New IPAddress("10.0.0.5").ToIPAddress())
        Dim ex = Assert.Throws(Of ApplicationException)(Function() New IPAddress("09.1.1.1").ToIPAddress())
        Assert.IsType(Of FormatException)(ex.InnerException)
    End Sub

    <Fact>
    Sub RoundTripsThroughSerializer()
        Assert.True(Attribute.IsDefined(GetType(IPAddress), GetType(SerializableAttribute)))
        Dim serializer As New System.Runtime.Serialization.DataContractSerializer(GetType(IPAddress))
        Using stream As New IO.MemoryStream()
            serializer.WriteObject(stream, New IPAddress("10.0.0.5"))
            stream.Position = 0
            Assert.Equal("10.0.0.5", CType(serializer.ReadObject(stream), IPAddress).Value)
        End Using
    End Sub
End Class
