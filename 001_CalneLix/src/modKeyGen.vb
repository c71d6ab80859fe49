Module modKeyGen
    Public isLite As Boolean = False
    Public FreeUasage As Integer
    Public ProgramLevel As Integer
    Public Function DeCode(enterUser As String, ByVal enterKey As String) As Boolean
        ' earlier version always extracted 4 digits from username
        ' 1024 version removes leading X chars and extract 4 digits from end of username allowing users to increase key
        ' example username "XXXXXX1111" = key

        Dim test As String
        Dim X As Integer
        Dim Z() As String
        Dim OutputString As String
        Dim lngTotal As Long, lngVariableLen As Long
        Dim lngBaseLen As Long, lngUserLen As Long
        Dim StringBase As Long
        Dim FixedLen As Integer
        Dim slen As Integer
        Dim klen As Integer
        Dim KeyFactor As Integer

        ' set fixed length
        ' value cant be less then the value entered in file length
        ' file length value is typed by the pablishing software dev
        ' value should be odd numbers for best key

        FixedLen = 3
        ' 2 times the fixed lenght
        ' non zer remainder is any chars entered besides 0-9
        ' example 2 x 7 + 1 = 15  "why 15 character key not 14 you ask?"
        ' this code doesnt accept any chars besides 0-9
        ' if you want to allow characters besides 0-9 then increase the key len by 1

        FreeUasage = 25

        KeyFactor = 2

        test = ""
        enterUser.Replace(" ", "") 'remove spaces
        OutputString = "" 'set to nothing

        lngUserLen = enterUser.Length
        For X = 1 To lngUserLen - 1

            lngTotal = lngTotal + Asc(Mid(enterUser, X, 1)) + Asc(Mid(enterUser, X + 1, 1))

        Next

        'calculate length of key

        Z = enterKey.Split("-")

        If lngUserLen > FixedLen Then

            slen = FixedLen
            For X = 0 To slen
                On Error Resume Next
                OutputString = OutputString & Chr(Int((CDbl(Z(X)) - (1000 + lngTotal)) / Asc(Mid(enterUser, lngUserLen - X, 1))))
            Next
            'if the last character of the array is not 0-9 then
            '2 x Fixedlen + 1 = lastcharacter
            klen = CLng(Z(UBound(Z))) \ KeyFactor - 1000

            If klen <> lngUserLen Then
                DeCode = False
            Else

                If OutputString <> Left(enterUser, 4) Then
                    DeCode = False
                Else
                    DeCode = True
                End If
            End If

        End If
    End Function
    Public Function DeCodeLite(enterUser As String, ByVal enterKey As String) As Boolean
        ' earlier version always extracted 4 digits from username
        ' 1024 version removes leading X chars and extract 4 digits from end of username allowing users to increase key
        ' example username "XXXXXX1111" = key

        Dim test As String
        Dim X As Integer
        Dim Z() As String
        Dim OutputString As String
        Dim lngTotal As Long, lngVariableLen As Long
        Dim lngBaseLen As Long, lngUserLen As Long
        Dim StringBase As Long
        Dim FixedLen As Integer
        Dim slen As Integer
        Dim klen As Integer
        Dim KeyFactor As Integer

        ' set fixed length
        ' value cant be less then the value entered in file length
        ' file length value is typed by the pablishing software dev
        ' value should be odd numbers for best key

        FixedLen = 3
        ' 2 times the fixed lenght
        ' non zer remainder is any chars entered besides 0-9
        ' example 2 x 7 + 1 = 15  "why 15 character key not 14 you ask?"
        ' this code doesnt accept any chars besides 0-9
        ' if you want to allow characters besides 0-9 then increase the key len by 1

        FreeUasage = 25

        KeyFactor = 3

        test = ""
        enterUser.Replace(" ", "") 'remove spaces
        OutputString = "" 'set to nothing

        lngUserLen = enterUser.Length
        For X = 1 To lngUserLen - 1

            lngTotal = lngTotal + Asc(Mid(enterUser, X, 1)) + Asc(Mid(enterUser, X + 1, 1))

        Next

        'calculate length of key

        Z = enterKey.Split("-")

        If lngUserLen > FixedLen Then

            slen = FixedLen
            For X = 0 To slen
                On Error Resume Next
                OutputString = OutputString & Chr(Int((CDbl(Z(X)) - (1000 + lngTotal)) / Asc(Mid(enterUser, lngUserLen - X, 1))))
            Next
            'if the last character of the array is not 0-9 then
            '2 x Fixedlen + 1 = lastcharacter
            klen = CLng(Z(UBound(Z))) \ KeyFactor - 1000

            If klen <> lngUserLen Then
                DeCodeLite = False
            Else

                If OutputString <> Left(enterUser, 4) Then
                    DeCodeLite = False
                Else
                    DeCodeLite = True
                End If
            End If

        End If
    End Function
    Private Sub GetTime(ByVal host As String)
        Dim t As String
        Dim year, month, day, hour, minute, second, millisecond, ds As Integer

        Try

            Dim objNTPReader As New System.IO.StreamReader(New System.Net.Sockets.TcpClient(host, 13).GetStream())
            t = objNTPReader.ReadToEnd()
            objNTPReader.Close()

            year = Integer.Parse(t.Substring(1, 5))
            month = Integer.Parse(t.Substring(7, 2))
            day = Integer.Parse(t.Substring(10, 2))
            hour = Integer.Parse(t.Substring(13, 2))
            minute = Integer.Parse(t.Substring(16, 2))
            second = Integer.Parse(t.Substring(19, 2))
            millisecond = Integer.Parse(t.Substring(22, 2))
            ds = AscW(t.Chars(7))
        Catch ex As Net.Sockets.SocketException

        Catch ex As Exception
        End Try

    End Sub


End Module
