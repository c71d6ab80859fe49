''' <summary>
''' Builds and checks a registration code from a user name, the current date, a program level and a
''' version. Each character becomes its UTF-16 code times a fixed multiplier, and the numbers are
''' joined with dashes. MakeuserCode concatenates five such encoded parts. GetUserName and
''' GetProgramElevel split the code by piece position, decode each part and compare it with the
''' given name and version. They reject codes dated more than 365 days before the build date held in
''' the assembly's description attribute.
''' </summary>
Public Class clsKeyGen
    Public isPro As Boolean
    Public UserCode As String
    Public UserName As String
    Public UserDate As Date
    Public ProgramLevel As String
    Public VersionNumber As String

    ''' <summary>
    ''' For example, Encode("AB", 2) turns 65 into 130 and 66 into 132, giving "130-132". The final
    ''' Trim removes only the trailing dash, and an empty input gives "".
    ''' </summary>
    Function Encode(ByVal input As String, ByVal RamdomNo As Integer) As String
        Dim encoded As String = ""
        ' Loop through each character in the string
        For Each c As Char In input
            ' Get the character code of the character and multiply it by the given number
            Dim ascii As Integer = AscW(c)
            Dim encodedAscii As Integer = ascii * RamdomNo
            ' Convert the encoded ASCII value to a string and append it to the encoded string
            encoded += encodedAscii.ToString() & "-"
        Next
        Return encoded.Trim("-"c)
    End Function

    ''' <summary>
    ''' Inverse of Encode with the same multiplier: each numeric piece is divided and turned back
    ''' into a character. Pieces that do not parse, such as the empty one after a trailing dash, are
    ''' dropped, so "130-132-" with 2 still gives "AB".
    ''' </summary>
    Function Decode(ByVal encodedString As String, ByVal RamdomNo As Integer) As String
        Dim decoded As String = ""
        ' Split the encoded string into an array of ASCII values
        Dim asciiArray() As String = encodedString.Split("-"c)
        ' Loop through each ASCII value and convert it to a character
        For Each asciiStr As String In asciiArray
            Dim encodedAscii As Integer
            If Integer.TryParse(asciiStr, encodedAscii) Then
                ' We need to reverse the encoding formula to get the original ASCII value
                ' by dividing by the same number we used to encode
                Dim decodedAscii As Integer = CInt(encodedAscii / RamdomNo)
                ' Convert the decoded ASCII value to a character and append it to the decoded string
                decoded += ChrW(decodedAscii)
            End If
        Next
        Return decoded
    End Function

    ''' <summary>
    ''' With one-character ProLevel and VerNo, the result has twenty dash-separated numbers. Five
    ''' are for the head, five for the tail, eight for the date, and one each for level and version;
    ''' the readers below rely on those positions. It returns "" with a message when the name
    ''' without spaces is under five characters.
    ''' </summary>
    Public Function MakeuserCode(ByVal UserName As String, ByVal ProLevel As String, ByVal VerNo As String)
        Dim i As Integer
        ' The date is eight digits, so it takes exactly eight pieces.
        Dim today As String = Date.Now.ToString("yyyyMMdd")
        Dim cleanDate As String = Encode(today, 12)
        Dim cleanProLevel As String = Encode(ProLevel, 16)
        Dim cleanVerNo As String = Encode(VerNo, 14)
        Dim TestStr As String = UserName.Replace(" ", "")
        Dim head As String
        Dim tail As String
        Dim cleanHead As String
        Dim cleanTail As String
        If TestStr.Length < 5 Then
            MessageBox.Show("Not long Enough")
            Return ""
        End If
        For i = 0 To 4
            head += TestStr(i)
        Next
        ' The tail is the last five characters in reverse order. For example, "John Smith" becomes
        ' "JohnSmith", giving head "JohnS" and tail "htimS".
        For i = TestStr.Length - 1 To TestStr.Length - 5 Step -1
            tail += TestStr(i)
        Next
        cleanHead = Encode(head, 123)
        cleanTail = Encode(tail, 28)
        Console.WriteLine(cleanHead.Length)
        Console.WriteLine(cleanTail.Length)
        Return cleanHead & "-" & cleanTail & "-" & cleanDate & "-" & cleanProLevel & "-" & cleanVerNo
    End Function

    ''' <summary>
    ''' Returns False for codes with fewer than twenty pieces or dated more than a year before the
    ''' build. Otherwise it returns True only when head, tail and version match. It also sets
    ''' ProgramLevel, VersionNumber and UserDate. UserName is used as passed, without removing
    ''' spaces, so it must match the form MakeuserCode encoded. It needs at least five characters,
    ''' or the indexing throws.
    ''' </summary>
    Public Function GetUserName(ByVal Code As String, ByVal UserName As String, ByVal VerNo As String)
        Dim i As Integer
        Dim isValid As Boolean = False
        Dim temp As String()
        Dim cleanDate As String
        Dim cleanProLevel As String
        Dim cleanVerNo As String
        Dim cleanHead As String
        Dim cleanTail As String
        Dim head As String
        Dim tail As String
        Dim cleanName As String
        Dim cleanName2 As String
        Dim cleanName3 As String

        ' Pieces are read by fixed position: 0–4 head, 5–9 tail, 10–17 date, 18 level and 19
        ' version. Pieces past 19 are ignored.
        temp = Code.Split("-"c)
        If temp.Length < 20 Then
            Return False
        End If
        For i = 10 To 17
            cleanDate = cleanDate & temp(i) & "-"
        Next
        cleanDate.Trim("-"c)
        For i = 5 To 9
            cleanTail = cleanTail & temp(i) & "-"
        Next
        cleanTail.Trim("-"c)
        For i = 0 To 4
            cleanHead = cleanHead & temp(i) & "-"
        Next
        cleanTail.Trim("-"c)
        For i = 19 To 19
            cleanVerNo = cleanVerNo & temp(i) & "-"
        Next
        cleanVerNo.Trim("-"c)
        For i = 18 To 18
            cleanProLevel = cleanProLevel & temp(i) & "-"
        Next
        cleanProLevel.Trim("-"c)
        cleanName = Decode(cleanDate, 12)
        cleanName2 = Decode(cleanHead, 123)
        cleanName3 = Decode(cleanTail, 28)
        ProgramLevel = Decode(cleanProLevel, 16)
        VersionNumber = Decode(cleanVerNo, 14)

        For i = 0 To 4
            head += UserName(i)
        Next
        For i = UserName.Length - 1 To UserName.Length - 5 Step -1
            tail += UserName(i)
        Next
        ' And evaluates all three comparisons; the level is not checked here.
        If head = cleanName2 And tail = cleanName3 And VerNo = VersionNumber Then
            isValid = True
        End If
        ' ParseExact throws if the decoded date or the description attribute is not an eight-digit
        ' yyyyMMdd value. This includes the "N/A" used when the attribute is absent.
        UserDate = DateTime.ParseExact(cleanName, "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture)
        Dim currentAssembly = Reflection.Assembly.GetExecutingAssembly()
        Dim dateAtt As System.Reflection.AssemblyDescriptionAttribute = CType(Attribute.GetCustomAttribute(currentAssembly, GetType(System.Reflection.AssemblyDescriptionAttribute)), System.Reflection.AssemblyDescriptionAttribute)
        Dim buildDate As String = If(dateAtt IsNot Nothing, dateAtt.Description, "N/A")
        Dim exDate As Date = Date.Today
        exDate = Date.ParseExact(buildDate, "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture)
        ' Age is measured from the code's date to the build date, not to today. A code dated 366
        ' days before the build is rejected, and one dated 365 days before passes. A code dated
        ' after the build gives a negative age and passes.
        Dim daysOld As Integer = (exDate - UserDate).Days
        If daysOld > 365 Then
            MessageBox.Show("The User codes are for an older version")
            Return False
        End If
        Return isValid
    End Function

    ''' <summary>
    ''' Repeats GetUserName's decoding and checks. It returns 0 for a short code, an expired date or
    ''' a mismatch. Otherwise it returns the decoded level converted to Integer, so the level must
    ''' be a numeric string.
    ''' </summary>
    Public Function GetProgramElevel(ByVal Code As String, ByVal UserName As String, ByVal VerNo As String) As Integer
        Dim i As Integer
        Dim isValid As Boolean = False
        Dim temp As String()
        Dim cleanDate As String
        Dim cleanProLevel As String
        Dim cleanVerNo As String
        Dim cleanHead As String
        Dim cleanTail As String
        Dim head As String
        Dim tail As String
        Dim cleanName As String
        Dim cleanName2 As String
        Dim cleanName3 As String

        temp = Code.Split("-"c)
        If temp.Length < 20 Then
            Return 0
        End If
        For i = 10 To 17
            cleanDate = cleanDate & temp(i) & "-"
        Next
        cleanDate.Trim("-"c)
        For i = 5 To 9
            cleanTail = cleanTail & temp(i) & "-"
        Next
        cleanTail.Trim("-"c)
        For i = 0 To 4
            cleanHead = cleanHead & temp(i) & "-"
        Next
        cleanTail.Trim("-"c)
        For i = 19 To 19
            cleanVerNo = cleanVerNo & temp(i) & "-"
        Next
        cleanVerNo.Trim("-"c)
        For i = 18 To 18
            cleanProLevel = cleanProLevel & temp(i) & "-"
        Next
        cleanProLevel.Trim("-"c)
        cleanName = Decode(cleanDate, 12)
        cleanName2 = Decode(cleanHead, 123)
        cleanName3 = Decode(cleanTail, 28)
        ProgramLevel = Decode(cleanProLevel, 16)
        VersionNumber = Decode(cleanVerNo, 14)

        For i = 0 To 4
            head += UserName(i)
        Next
        For i = UserName.Length - 1 To UserName.Length - 5 Step -1
            tail += UserName(i)
        Next
        If head = cleanName2 And tail = cleanName3 And VerNo = VersionNumber Then
            isValid = True
        End If
        UserDate = DateTime.ParseExact(cleanName, "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture)
        Dim currentAssembly = Reflection.Assembly.GetExecutingAssembly()
        Dim dateAtt As System.Reflection.AssemblyDescriptionAttribute = CType(Attribute.GetCustomAttribute(currentAssembly, GetType(System.Reflection.AssemblyDescriptionAttribute)), System.Reflection.AssemblyDescriptionAttribute)
        Dim buildDate As String = If(dateAtt IsNot Nothing, dateAtt.Description, "N/A")
        Dim exDate As Date = Date.Today
        exDate = Date.ParseExact(buildDate, "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture)
        Dim daysOld As Integer = (exDate - UserDate).Days
        If daysOld > 365 Then
            MessageBox.Show("The User codes are for an older version")
            Return 0
        Else
            ' On a code that has not expired, these fields are kept even when the name or version
            ' check fails.
            UserCode = Code
            UserName = UserName
            UserDate = UserDate
            ProgramLevel = ProgramLevel
            VersionNumber = VerNo
            If isValid Then
                ' ProgramLevel is a String, and returning it relies on implicit conversion to
                ' Integer, which throws if it is not numeric.
                Return ProgramLevel
            Else
                Return 0
            End If
        End If
    End Function
End Class
