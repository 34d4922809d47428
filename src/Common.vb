''' <summary>
''' Base of the admin pages: the work variables that the page classes use while they render, and
''' the shared helpers that they call by this class's name.
''' </summary>
Public Class AspNetMaker9_Travel_System_Centralized
    Inherits Page

    ' The key that the lookup SQL of the selection lists is encrypted with (cTEA)
    Public Const EW_ENCRYPTION_KEY As String = "ENCRYPTION_KEY_PLACEHOLDER"

    ' Filter of the lookup table that a selection list is being built for
    Public Shared sLookupTblFilter As String = ""

    Protected Language As New cLanguage
    Protected PageObj As cPageObj
    Protected emptywrk As Boolean
    Protected alwrk As ArrayList
    Protected odwrk As OrderedDictionary
    Protected selwrk As String

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        PageObj.Page_Main()
        MyBase.OnLoad(e)
    End Sub

    ' Text for inside a double-quoted JavaScript string
    Public Shared Function ew_JsEncode2(ByVal val As Object) As String
        Return Convert.ToString(val).Replace("\", "\\").Replace("""", "\""").Replace(vbCr, "\r").Replace(vbLf, "\n")
    End Function

    Public Shared Function ew_IsArrayList(ByVal val As Object) As Boolean
        Return TypeOf val Is ArrayList
    End Function

    Public Shared Function ew_SameStr(ByVal v1 As Object, ByVal v2 As Object) As Boolean
        Return Convert.ToString(v1) = Convert.ToString(v2)
    End Function

    Public Shared Function ew_HtmlEncode(ByVal val As Object) As String
        Return HttpUtility.HtmlEncode(Convert.ToString(val))
    End Function

    ' A phrase as the caption of a button, for inside its value attribute
    Public Shared Function ew_BtnCaption(ByVal caption As String) As String
        Return ew_HtmlEncode(caption)
    End Function

    Public Shared Function ew_NotEmpty(ByVal val As Object) As Boolean
        Return Convert.ToString(val) <> ""
    End Function

    Public Shared Function ew_UrlEncode(ByVal val As Object) As String
        Return HttpUtility.UrlEncode(Convert.ToString(val))
    End Function

    ' Placeholders @p0, @p1, ... for a list of count values; NULL, which matches nothing, for none
    Public Shared Function ew_Params(ByVal count As Integer) As String
        If count = 0 Then Return "NULL"
        Return String.Join(", ", Enumerable.Range(0, count).Select(Function(i) "@p" & i))
    End Function

    ' Runs SQL with the values bound to @p0, @p1, ... and returns the rows it gives
    Public Shared Function ew_Execute(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
        Using conn As New SqlConnection(ConfigurationManager.ConnectionStrings("Travel_System_Centralized").ConnectionString)
            conn.Open()
            Dim cmd As New SqlCommand(sql, conn)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, If(ew_NotEmpty(values(i)), values(i), DBNull.Value))
            Next
            Dim rows As New DataTable
            rows.Load(cmd.ExecuteReader())
            Return rows
        End Using
    End Function

    ' The options of a selection list: index 0 the option value, index 1 its text as HTML. The
    ' lookup SQL gives value and text as its first two columns; the values in filter take the
    ' place of {filter_value}.
    Public Shared Function ew_Lookup(ByVal sql As String, ByVal filter() As String) As ArrayList
        Dim list As New ArrayList
        For Each row As DataRow In ew_Execute(sql.Replace("{filter_value}", ew_Params(filter.Length)), filter).Rows
            Dim opt As New OrderedDictionary
            opt.Add("value", row(0))
            opt.Add("text", ew_HtmlEncode(row(1)))
            list.Add(opt)
        Next
        Return list
    End Function

    ''' <summary>
    ''' Tiny Encryption Algorithm over UTF-8 text, with a 128-bit key taken from the first 16 bytes
    ''' of the key text; the result is Base64, which needs no escaping inside an HTML attribute.
    ''' </summary>
    Public Class cTEA

        Private Const Delta As UInteger = &H9E3779B9UI

        Public Shared Function Encrypt(ByVal text As String, ByVal key As String) As String
            Dim data As Byte() = Encoding.UTF8.GetBytes(text)
            Array.Resize(data, ((data.Length + 8) \ 8) * 8)
            Return Convert.ToBase64String(Crypt(data, key, True))
        End Function

        ' Text that this class did not encrypt with this key comes back as Nothing
        Public Shared Function Decrypt(ByVal text As String, ByVal key As String) As String
            Try
                Dim data As Byte() = Crypt(Convert.FromBase64String(text), key, False)
                Return New UTF8Encoding(False, True).GetString(data).TrimEnd(ChrW(0))
            Catch ex As FormatException
                Return Nothing
            Catch ex As ArgumentException
                Return Nothing
            End Try
        End Function

        Private Shared Function Crypt(ByVal data As Byte(), ByVal key As String, ByVal forward As Boolean) As Byte()
            If data.Length Mod 8 <> 0 Then Throw New FormatException("Not whole blocks")
            Dim k(15) As Byte
            Dim keyBytes As Byte() = Encoding.UTF8.GetBytes(key)
            Array.Copy(keyBytes, k, Math.Min(16, keyBytes.Length))
            Dim k0 As UInteger = BitConverter.ToUInt32(k, 0), k1 As UInteger = BitConverter.ToUInt32(k, 4)
            Dim k2 As UInteger = BitConverter.ToUInt32(k, 8), k3 As UInteger = BitConverter.ToUInt32(k, 12)
            For b As Integer = 0 To data.Length - 1 Step 8
                Dim v0 As UInteger = BitConverter.ToUInt32(data, b), v1 As UInteger = BitConverter.ToUInt32(data, b + 4)
                Dim sum As UInteger = If(forward, 0UI, CUInt((CULng(Delta) * 32) And &HFFFFFFFFUL))
                For round As Integer = 1 To 32
                    If forward Then
                        sum = Add(sum, Delta)
                        v0 = Add(v0, Add(v1 << 4, k0) Xor Add(v1, sum) Xor Add(v1 >> 5, k1))
                        v1 = Add(v1, Add(v0 << 4, k2) Xor Add(v0, sum) Xor Add(v0 >> 5, k3))
                    Else
                        v1 = Subtract(v1, Add(v0 << 4, k2) Xor Add(v0, sum) Xor Add(v0 >> 5, k3))
                        v0 = Subtract(v0, Add(v1 << 4, k0) Xor Add(v1, sum) Xor Add(v1 >> 5, k1))
                        sum = Subtract(sum, Delta)
                    End If
                Next
                BitConverter.GetBytes(v0).CopyTo(data, b)
                BitConverter.GetBytes(v1).CopyTo(data, b + 4)
            Next
            Return data
        End Function

        ' 32-bit arithmetic that wraps around
        Private Shared Function Add(ByVal a As UInteger, ByVal b As UInteger) As UInteger
            Return CUInt((CULng(a) + b) And &HFFFFFFFFUL)
        End Function

        Private Shared Function Subtract(ByVal a As UInteger, ByVal b As UInteger) As UInteger
            Return CUInt((CULng(a) + &H100000000UL - b) And &HFFFFFFFFUL)
        End Function

    End Class

End Class

''' <summary>
''' The phrases of the site, read once from its language file (~/Admin/lang/english.xml), which the
''' script file reads too.
''' </summary>
Public Class cLanguage

    Private Shared Phrases As Dictionary(Of String, String)

    Public Function Phrase(ByVal id As String) As String
        If Phrases Is Nothing Then
            Dim doc As XDocument = XDocument.Load(HostingEnvironment.MapPath("~/Admin/lang/english.xml"))
            Phrases = doc.Root.Elements("phrase").ToDictionary(Function(p) p.@id, Function(p) p.@value)
        End If
        Return Phrases(id)
    End Function

End Class
