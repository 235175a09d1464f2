Imports System.Security.Cryptography

Public Class pswClass

    ' define default minimal and maximal length of the password, when generating
    Private Shared DEFAULT_MIN_PASSWORD_LENGTH As Integer = 8

    Private Shared DEFAULT_MAX_PASSWORD_LENGTH As Integer = 10

    Private m_saveFolder As String = IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location) + "\Pswfiles"

    ' define available character sets to use with password
    Private Shared PASSWORD_CHARS_LCASE As String = "abcdefgijkmnopqrstwxyz"
    Private Shared PASSWORD_CHARS_UCASE As String = "ABCDEFGHJKLMNPQRSTWXYZ"
    Private Shared PASSWORD_CHARS_NUMERIC As String = "23456789"
    Private Shared PASSWORD_CHARS_SPECIAL As String = "*$-+?_&=!%{}/"

    Private _myPassword As String
    Private _myUsername As String
    Private _myError As String

    Public Sub New()

    End Sub

    Public Sub New(ByVal givenPassword As String)
        _myPassword = givenPassword
    End Sub

    Public Sub New(ByVal userName As String, ByVal givenPassword As String)
        _myUsername = userName
        _myPassword = givenPassword
    End Sub

    Property myPassword() As String
        Get
            Return _myPassword
        End Get
        Set(ByVal value As String)
            _myPassword = value
        End Set
    End Property

    Property myUsername() As String
        Get
            Return _myUsername
        End Get
        Set(ByVal value As String)
            _myUsername = value
        End Set
    End Property

    ReadOnly Property myError() As String
        Get
            Return _myError
        End Get
    End Property

    'Method that tests the strenght of the password
    'the result is an error message, empty if everything is corect
    Public Function checkPasswordStrength() As Boolean
        _myError = String.Empty

        ' Password too short
        If _myPassword.Length < 8 Then
            _myError = "Password should be at least 8 characters"
            Return False
        End If

        'check character balance
        If checkPswComplexity(_myPassword) = False Then
            _myError = "Password is not complex enough"
            Return False
        End If

        Return True
    End Function

    Private Function checkPswComplexity(ByVal t As String) As Boolean
        ' ___________________________________________________
        'Require: 1 big letter, 1 letter, 1 number   i.e. Pswd1
        ' or 1 big letter, 1 letter, 1 special char   i.e. Pswd!
        ' or 1 big letter, 1 number, 1 special char   i.e. Pswd7!

        Dim intPtValue As Integer = 0

        Dim intQtyLower As Integer = 0
        Dim intQtyUpper As Integer = 0
        Dim intQtyDigit As Integer = 0
        Dim intQtyOther As Integer = 0

        ' Count different types of character in password
        For i As Integer = 0 To t.Length - 1
            If Char.IsLetter(t(i)) Then ' Letter.
                If Char.IsUpper(t(i)) Then
                    intQtyUpper += 1 ' Uppercase
                Else
                    intQtyLower += 1 ' Lowercase
                End If
            ElseIf Char.IsNumber(t(i)) Then
                intQtyDigit += 1 ' Digit
            Else
                intQtyOther += 1 'Special character
            End If
        Next

        ' Test for character balance
        intPtValue = 0
        If intQtyUpper = 0 Then
            intPtValue += 1
        End If
        If intQtyLower = 0 Then
            intPtValue += 1
        End If
        If intQtyDigit = 0 Then
            intPtValue += 1
        End If
        If intQtyOther = 0 Then
            intPtValue += 1
        End If

        'more than one type of character missing - password is too weak
        If intPtValue > 1 Then
            Return False
        End If

        ' Return result.
        Return True
    End Function

    ' generates a random password of given length with all default
    ' character sets to be applied and default minimal and maximal
    ' length of the password
    ' @return random password of specified length
    Public Shared Function Generate() As String
        ' use default min and max password values to generate password
        Generate = Generate(DEFAULT_MIN_PASSWORD_LENGTH, DEFAULT_MAX_PASSWORD_LENGTH)
    End Function

    ' generates a random password of given length with all default
    ' character sets to be applied
    ' @param length length of the password to generate
    ' @return random password of specified length
    Public Shared Function Generate(ByVal length As Integer) As String
        ' pass the length as min and max password length
        Generate = Generate(length, length)
    End Function
    ' generates a random password of given length with all default
    ' character sets to be applied
    ' @param minLength minimal length of generated password
    ' @param maxLength maximal length of generated password
    ' @return random password of specified length
    Public Shared Function Generate(ByVal minLength As Integer, ByVal maxLength As Integer) As String
        If minLength <= 0 Or maxLength <= 0 Or minLength > maxLength Then
            Return Nothing
        End If

        ' create list of available character sets
        Dim charSets As Char()() = New Char(3)() {PASSWORD_CHARS_LCASE.ToCharArray(), PASSWORD_CHARS_UCASE.ToCharArray(), _
         PASSWORD_CHARS_NUMERIC.ToCharArray(), PASSWORD_CHARS_SPECIAL.ToCharArray()}

        'array of current numbers of characters in each character set from
        ' which need to be taken to the password
        Dim charsLeftInSets As Integer() = New Integer(charSets.Length - 1) {}
        Dim i As Integer, n As Integer

        For i = 0 To charsLeftInSets.Length - 1
            charsLeftInSets(i) = charSets(i).Length
        Next

        ' array of indices of sets from which there're still characters
        Dim leftGroupsOrder As Integer() = New Integer(charSets.Length - 1) {}

        For i = 0 To leftGroupsOrder.Length - 1
            leftGroupsOrder(i) = i
        Next

        ' cryptographic random generator used to randomize password characters
        ' selection as well as to randomize selection of available
        ' character sets
        Dim generator As New RNGCryptoServiceProvider()

        'specify password length
        Dim password As Char() = Nothing
        'take random value between min and max length if those values are not equal
        'else take min value as length
        If minLength < maxLength Then
            password = New Char(NextSecure(generator, minLength - 1, maxLength)) {}
        Else
            password = New Char(minLength - 1) {}
        End If

        'index of max value of sets left
        Dim leftGroupsCounter As Integer = leftGroupsOrder.Length - 1

        'index of character in teh password
        Dim characterCounter As Integer

        For characterCounter = 0 To password.Length - 1
            Dim leftGroupsOrderIdx As Integer

            'Take random index in list of available indices
            If leftGroupsCounter = 0 Then
                leftGroupsOrderIdx = 0
            Else
                leftGroupsOrderIdx = NextSecure(generator, 0, leftGroupsCounter)
            End If

            ' Get set index based on order value from this index
            Dim charSetIdx As Integer = leftGroupsOrder(leftGroupsOrderIdx)

            ' Decrease number of available characters in the current set
            ' to not let it be picked again (not to have duplicates in the password)
            Dim charSet As Char() = charSets(charSetIdx)
            Dim charSetLeft As Integer = charsLeftInSets(charSetIdx) - 1

            'Take random char from selected set ...
            Dim index As Integer
            If charSetLeft = 0 Then
                index = 0
            Else
                'if there are still some characters in set - get new index
                index = NextSecure(generator, 0, charSetLeft + 1)
            End If
            ' ... and add it to the password
            password(characterCounter) = charSet(index)

            'once we took from a set all characters - make all of its
            'characters available again
            If charSetLeft = 0 Then
                charsLeftInSets(charSetIdx) = charSets(charSetIdx).Length
            Else
                'if there are some chars left then swap chosen character with a last
                'available position in array so that this character is never taken again
                If charSetLeft <> index Then
                    Dim temp As Char = charSet(charSetLeft)
                    charSet(charSetLeft) = charSet(index)
                    charSet(index) = temp
                End If

                'decrease border of available character set - as once char is picked to
                'the outcome and swapped with last elem - it means that all other possible
                'available chars are in space of cells 0 - charSletlt. So only they can be
                'picked in the future. Thus shrink it
                charsLeftInSets(charSetIdx) -= 1
            End If

            ' Eliminate this set from being picked again until all sets have been used
            If leftGroupsCounter = 0 Then
                leftGroupsCounter = leftGroupsOrder.Length - 1
            Else
                ' Swap current set being the last from the selection of possible to
                ' be taken next with the set just picked so that it is eliminated from the race
                If leftGroupsCounter <> leftGroupsOrderIdx Then
                    n = leftGroupsOrder(leftGroupsCounter)
                    leftGroupsOrder(leftGroupsCounter) = leftGroupsOrder(leftGroupsOrderIdx)
                    leftGroupsOrder(leftGroupsOrderIdx) = n
                End If

                'Shrink the border of sets from which to pick from
                'as the set just taken is removed from the race
                leftGroupsCounter -= 1
            End If
        Next

        ' Convert password characters into a string and return result.
        Return New String(password)
    End Function

    ' returns a cryptographically random number from minValue up to (not including) maxValue
    Private Shared Function NextSecure(ByVal generator As RNGCryptoServiceProvider, ByVal minValue As Integer, ByVal maxValue As Integer) As Integer
        If maxValue <= minValue Then Return minValue
        Dim randomBytes As Byte() = New Byte(3) {}
        generator.GetBytes(randomBytes)
        Return minValue + CInt(BitConverter.ToUInt32(randomBytes, 0) Mod CUInt(maxValue - minValue))
    End Function

    Public Sub checkPswFile()
        If IO.File.Exists(m_saveFolder & "\userpasswords.txt") = False Then
            If IO.Directory.Exists(m_saveFolder) = False Then
                Try
                    IO.Directory.CreateDirectory(m_saveFolder)
                Catch ex As Exception
                    'nothing need to be done
                End Try
            End If

            Try
                IO.File.Create(m_saveFolder & "\userpasswords.txt").Close()
            Catch ex As Exception
                'nothing need to be done
            End Try
        End If
    End Sub

    Function FileInUse(ByVal sFile As String) As Boolean
        If System.IO.File.Exists(sFile) Then
            Try
                Dim FileNumber As Short = FreeFile()
                FileOpen(FileNumber, sFile, OpenMode.Binary, OpenAccess.ReadWrite, OpenShare.LockReadWrite)
                FileClose(FileNumber)
            Catch
                Return True
            End Try
        End If
    End Function

    'write the user and the password
    Public Sub appendUserPassword(ByVal whichUser As String, ByVal whichPassword As String)
        Dim t1 As DateTime = Now
        'make sure that the file is not in use already
        Do While FileInUse(m_saveFolder & "\userpasswords.txt") = True
            If Now.AddSeconds(-30) >= t1 Then
                'stop waiting for the release of the file after 30 seconds
                Exit Do
            End If
        Loop

        Dim passwordsFile As IO.StreamWriter
        passwordsFile = IO.File.AppendText(m_saveFolder & "\userpasswords.txt")
        passwordsFile.WriteLine(whichUser & "," & whichPassword)
        passwordsFile.Close()
    End Sub
End Class
