Namespace AmazonProductAdvtApi
    ''' <summary>
    ''' Signs a Product Advertising API request (signature version 2, HmacSHA256) and returns its URL.
    ''' </summary>
    Friend Class SignedRequestHelper
        Private ReadOnly akid As String
        Private ReadOnly endPoint As String
        Private ReadOnly signer As System.Security.Cryptography.HMAC

        Public Sub New(awsAccessKeyId As String, awsSecretKey As String, destination As String)
            akid = awsAccessKeyId
            endPoint = destination.ToLower()
            signer = New System.Security.Cryptography.HMACSHA256(System.Text.Encoding.UTF8.GetBytes(awsSecretKey))
        End Sub

        ''' <summary>
        ''' Adds AWSAccessKeyId and Timestamp, sorts the parameters with ParamComparer and appends the
        ''' Signature of "GET", the endpoint, "/onca/xml" and the query, joined by line feeds.
        ''' </summary>
        Public Function Sign(request As IDictionary(Of String, String)) As String
            Dim sortedMap As New SortedDictionary(Of String, String)(request, New ParamComparer())
            sortedMap("AWSAccessKeyId") = akid
            sortedMap("Timestamp") = DateTime.UtcNow.ToString("yyyy-MM-dd'T'HH:mm:ss'Z'", Globalization.CultureInfo.InvariantCulture)

            Dim query As String = String.Join("&", sortedMap.Select(Function(p) PercentEncode(p.Key) & "=" & PercentEncode(p.Value)))
            Dim toSign As String = "GET" & vbLf & endPoint & vbLf & "/onca/xml" & vbLf & query
            Dim signature As String = Convert.ToBase64String(signer.ComputeHash(System.Text.Encoding.UTF8.GetBytes(toSign)))

            Return "http://" & endPoint & "/onca/xml?" & query & "&Signature=" & PercentEncode(signature)
        End Function

        ' RFC 3986: A-Z a-z 0-9 - _ . ~ stay, every other UTF-8 byte becomes %XX in upper-case hex.
        Private Shared Function PercentEncode(value As String) As String
            Dim encoded As New System.Text.StringBuilder()
            For Each b As Byte In System.Text.Encoding.UTF8.GetBytes(value)
                Dim c As Char = ChrW(b)
                If (c >= "A"c AndAlso c <= "Z"c) OrElse (c >= "a"c AndAlso c <= "z"c) OrElse (c >= "0"c AndAlso c <= "9"c) OrElse "-_.~".IndexOf(c) >= 0 Then
                    encoded.Append(c)
                Else
                    encoded.Append("%" & b.ToString("X2"))
                End If
            Next
            Return encoded.ToString()
        End Function
    End Class
End Namespace
