' Keeps the last order number in the Windows registry and moves sent order files into a history
' folder. intLastOrderNumber loads lazily through LoadDACordSettings, which reads through
' LoadRegistryValue. SaveDACordSettings writes the number back through
' SetRegistryValueWithEncryption. Value names and data pass through RegistryEncrypt and
' RegistryDecrypt, which wrap a fixed character substitution in EncryptNumbers and DecryptNumbers,
' and every registry read and write goes to the key held in gstrHKEY. Progress is reported in the
' shared field mstrMessage and failures in mstrError, and the Boolean methods catch their
' exceptions and return a result instead. The path helpers create missing folders before a file is
' used.
Imports System.IO
Imports Microsoft.Win32

Partial Public Class clsCALRODORExpressSettings

#Region " Enumerations "
    ''' <summary>
    ''' inteCount is three, the number of modes listed before it, so it can bound a loop over the
    ''' modes or size an array indexed by them.
    ''' </summary>
    Public Enum enumMode
        inteSalesman = 0
        inteCustomer = 1
        inteCorporate = 2
        inteCount = 3
    End Enum

    ''' <summary>
    ''' As in enumMode, inteCount (5) equals the number of upload methods listed before it.
    ''' </summary>
    Public Enum enumUploadMethod
        inte1FTPWebReq = 0
        inte2WebClient = 1
        inte3DOS = 2
        inte4FTPControl = 3
        inte5FTP2Control = 4
        inteCount = 5
    End Enum

    ''' <summary>
    ''' inteCount (7) equals the number of download methods listed before it.
    ''' </summary>
    Public Enum enumDownloadMethod
        inte1NetThenWeb = 0
        inte2WebThenNet = 1
        inte3WebOnly = 2
        inte4NetOnly = 3
        inte5Dos = 4
        inte6FTPControl = 5
        inte7FTP2Control = 6
        inteCount = 7
    End Enum
    ''' <summary>
    ''' Zero is the invalid group, so a genuINIGroup variable that was never assigned reads as
    ''' inteINIInvalid.
    ''' </summary>
    Public Enum genuINIGroup
        inteINIInvalid = 0
        inteINIHost = 1
        inteINIDevice = 2
        inteINIMode = 3
        inteINILibrary = 4
        inteINISheet = 5
        inteINIVersion = 6
        inteINIReasons = 7
    End Enum

#End Region


    ''' <summary>
    ''' Moves every S*.ORD file from the export folder into the local save folder, and also copies
    ''' auto-label orders to the label batch folder. A failure while moving is logged and stored in
    ''' mstrMessage, but the method still returns True because the order has already been sent.
    ''' False comes only from the outer handler, for example when the save folder cannot be created,
    ''' and the reason is then in mstrError.
    ''' </summary>
    Public Function MoveLocalRCVFile() As Boolean
        Try
            mstrMessage = ""
            Me.AddToSendLog("Move Saved File to History: " & Today.ToString, False)

            Me.AddToSendLog("...Saved Path: " & mstrLocalSavePath, False)

            ' The folder named by mstrLocalSavePath is created here, before any file is touched,
            ' and a failure at this point ends in the outer handler and returns False.
            If Directory.Exists(mstrLocalSavePath) = False Then
                mstrMessage &= "Creating Directory. "
                Me.AddToSendLog("...Creating Directory. ", False)
                Directory.CreateDirectory(mstrLocalSavePath)
            End If

            Dim strTransferFile As String = ""
            Try
                ' Sent files are taken from the export path held on modDACglobals.objSettings.
                Dim dir As New DirectoryInfo(modDACglobals.objSettings.strLocalExportPath)

                Dim dirs() As FileInfo = dir.GetFiles("S*.ORD")
                Dim arrSentFiles() As FileInfo = dir.GetFiles("S*.ORD")

                ' Files are handled one at a time, and an exception on any file jumps to the inner
                ' handler and leaves the remaining files in the export folder.
                For Each fiSent As FileInfo In arrSentFiles
                    ' use custom path from calrodor root
                    strTransferFile = strLocalSavePath & "\" & fiSent.Name
                    ' An earlier file with the same name is deleted first because MoveTo raises an
                    ' exception when the destination file already exists.
                    If File.Exists(strTransferFile) = True Then
                        Me.AddToSendLog("...delete existing: " & strTransferFile, False)
                        File.Delete(strTransferFile)
                    End If
                    ' check if this is an Auto Label order
                    If fiSent.Name.Substring(13, 1) = "A" Then
                        Dim strDestination As String = ""
                        ' use custom path
                        strDestination = strLabelAutoBatchesPath & "\" & fiSent.Name
                        ' Index 13 is the fourteenth character: in S123456789012A.ORD it is the A,
                        ' so that file goes to the batch folder. A name shorter than fourteen
                        ' characters makes Substring throw, which ends the loop in the inner
                        ' handler. CopyTo without an overwrite flag also throws when the batch
                        ' folder already holds the file.
                        fiSent.CopyTo(strDestination)
                        Me.AddToSendLog("...auto label batch: " & strDestination, False)
                    End If
                    ' The move comes after the copy, because fiSent points to the new location once
                    ' it has moved.
                    fiSent.MoveTo(strTransferFile)
                    Me.AddToSendLog("...moved: " & strTransferFile, False)
                Next
            Catch ex As Exception
                ' This message replaces any earlier text such as the directory-creation note, and
                ' the caller still sees success.
                mstrMessage = "Order has been sent but couldn't be saved. " & ex.Message
                Me.AddToSendLog("*** Move Error: " & mstrMessage, False)
                Return True
            End Try
            Return True

        Catch ex As Exception
            ' Only errors outside the file loop reach here, such as failing to create the save
            ' folder.
            mstrError = ex.Message
            Me.AddToSendLog("*** Move File Error: " & mstrError, False)
            Return False
        End Try
    End Function

#Region "       CALRODOR Properties      "
    Public Property intLastOrderNumber() As Integer
        Get
            ' Loads lazily whenever the cached value is zero or negative. If loading fails, 111111
            ' becomes the starting number and is kept in memory only; nothing is written until
            ' SaveDACordSettings runs. The stored -1 of a fresh set-up reads as 0, so the first
            ' order is 1.
            If mintLastOrderNumber <= 0 Then
                If LoadDACordSettings() = False Then
                    mintLastOrderNumber = 111111
                End If
            End If
            Return Math.Max(mintLastOrderNumber, 0)
        End Get
        Set(ByVal value As Integer)
            ' Setting the value changes only memory, and it stays there until SaveDACordSettings
            ' writes it. Setting zero or a negative number makes the next read reload from the
            ' registry and replace it.
            mintLastOrderNumber = value
        End Set
    End Property

#End Region

#Region " Registry Saves / Loads "

    ''' <summary>
    ''' Reads the encoded LastOrderNumber value into mintLastOrderNumber. On any failure it returns
    ''' False with mstrError set, and the property then falls back to 111111. The field is passed
    ''' ByRef where a String is expected, so its current number is converted to text and serves as
    ''' the default data when nothing is stored yet.
    ''' </summary>
    Public Function LoadDACordSettings() As Boolean
        Try
            ''Load Settings from registry.
            Dim strTemp As String = ""
            mstrMessage = ""

            ' strTemp comes back as the decoded stored text. A value that is not a whole number
            ' makes CInt throw, which lands in the handler and returns False.
            If LoadRegistryValue("LastOrderNumber", strTemp, mintLastOrderNumber, mstrError) = False Then
                Throw New Exception(mstrError)
            Else
                ' On first run the stored value is empty and LoadRegistryValue has just written the
                ' default, so the number in memory is kept.
                If strTemp <> "" Then mintLastOrderNumber = CInt(strTemp)
            End If

            mstrMessage = "Settings loaded."
            Return True
        Catch ex As Exception
            mstrError = ex.Message

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the in-memory order number under the encoded LastOrderNumber name. The Integer field
    ''' is converted to text for the ByRef String parameter, encoded, then stored. If the registry
    ''' write fails, the method returns False with mstrError set.
    ''' </summary>
    Public Function SaveDACordSettings() As Boolean
        Try
            ''Save Settings to registry.
            mstrMessage = ""
            If SetRegistryValueWithEncryption("LastOrderNumber", mintLastOrderNumber, mstrError) = False Then
                Throw New Exception(mstrError)
            End If


            mstrMessage = "Settings saved."

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads one value from gstrHKEY under the encoded form of pstrVN and hands the decoded text
    ''' back in pstrVD. When nothing is stored, it writes the encoded pstrDD as the value so that
    ''' later reads find it. Both cases return True, and pstrError is set only on failure, with the
    ''' LoadRegistryValue prefix.
    ''' </summary>
    Public Function LoadRegistryValue(ByRef pstrVN As String, ByRef pstrVD As String, ByRef pstrDD As String, ByRef pstrError As String) As Boolean
        Dim strError As String = ""
        Try

            ' The name is encoded before the lookup, so the registry holds only encoded names, and
            ' they have to be read back through the same encoding.
            Dim strValueName As String = RegistryEncrypt(pstrVN)
            Dim strValueDefinition As String = RegistryEncrypt(pstrVD)
            Dim strDefaultData As String = RegistryEncrypt(pstrDD)

            ' The empty-string default makes a missing value come back as "", which sends control
            ' into the create branch below.
            strValueDefinition = CStr(Microsoft.Win32.Registry.GetValue(gstrHKEY, strValueName, ""))

            ' pstrVD is filled before the empty check, so on first run the caller receives the
            ' decoded empty text, not the default.
            pstrVD = RegistryDecrypt(strValueDefinition)

            ' The default is already encoded, so it goes to SetRegistryValue, which writes it as
            ' given; SetRegistryValueWithEncryption here would encode it a second time.
            If IsNothing(strValueDefinition) = True OrElse strValueDefinition = "" Then
                'Create one.
                If SetRegistryValue(strValueName, strDefaultData, strError) = False Then
                    Throw New Exception(strError)
                Else
                    strValueDefinition = strDefaultData
                End If
            Else
                strDefaultData = strValueDefinition
            End If
            Return True
        Catch ex As Exception
            strError = "LoadRegistryValue: " & ex.Message
            pstrError = strError
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Writes pstrVD under pstrVN exactly as given, with no encoding, and Registry.SetValue creates
    ''' the key in gstrHKEY if it does not exist yet. On failure the reason goes to pstrError and
    ''' the result is False.
    ''' </summary>
    Public Function SetRegistryValue(ByRef pstrVN As String, ByRef pstrVD As String, ByRef pstrError As String) As Boolean
        Dim strError As String = ""
        Try

            Microsoft.Win32.Registry.SetValue(gstrHKEY, pstrVN, pstrVD)
            Return True
        Catch ex As Exception
            strError = "SetRegistryValue: " & ex.Message
            pstrError = strError
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Encodes both the value name and the data, then writes them to gstrHKEY. It pairs with
    ''' LoadRegistryValue, which decodes what it reads. A failure returns False with the message in
    ''' pstrError.
    ''' </summary>
    Public Function SetRegistryValueWithEncryption(ByRef pstrVN As String, ByRef pstrVD As String, ByRef pstrError As String) As Boolean
        Dim strError As String = ""
        Try

            Dim strValueName As String = RegistryEncrypt(pstrVN)
            Dim strValueDefinition As String = RegistryEncrypt(pstrVD)

            Microsoft.Win32.Registry.SetValue(gstrHKEY, strValueName, strValueDefinition)
            Return True
        Catch ex As Exception
            strError = "SetRegistryValue: " & ex.Message
            pstrError = strError
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The untyped parameter accepts any value and converts it to a String before encoding. If
    ''' conversion or encoding throws, the input comes back unencoded and the reason is kept in
    ''' mstrError.
    ''' </summary>
    Private Function RegistryEncrypt(ByVal pstrValueName) As String

        Try

            pstrValueName = CType(pstrValueName, String)

            Return Me.EncryptNumbers(CType(pstrValueName, String))
        Catch ex As Exception
            mstrError = ex.Message

            Return pstrValueName
        End Try

    End Function

    ''' <summary>
    ''' Converts the value to a String and decodes it through DecryptNumbers. If that fails, it
    ''' returns the input unchanged and sets mstrError.
    ''' </summary>
    Private Function RegistryDecrypt(ByVal pstrValueName) As String

        Try

            pstrValueName = CType(pstrValueName, String)

            Return Me.DecryptNumbers(CType(pstrValueName, String))

        Catch ex As Exception
            mstrError = ex.Message

            Return pstrValueName
        End Try
    End Function

    ''' <summary>
    ''' Replaces each character through a fixed one-for-one table of letters, digits, space, period
    ''' and some punctuation. The output always has the same length as the input, and an empty
    ''' string gives an empty string. DecryptNumbers holds the reverse table, so each character
    ''' listed here is restored there. A null input makes ToCharArray throw, and the handler returns
    ''' it as is with mstrError set.
    ''' </summary>
    Private Function EncryptNumbers(ByVal pstr As String) As String
        Try

            Dim strReturn As String = ""
            Dim ca As Char() = pstr.ToCharArray
            For Each c As Char In ca
                Select Case c
                    Case "A"
                        strReturn &= "1"
                    Case "B"
                        strReturn &= "2"
                    Case "C"
                        strReturn &= "3"
                    Case "D"
                        strReturn &= "4"
                    Case "E"
                        strReturn &= "5"
                    Case "F"
                        strReturn &= "6"
                    Case "G"
                        strReturn &= "7"
                    Case "H"
                        strReturn &= "8"
                    Case "I"
                        strReturn &= "9"
                    Case "J"
                        strReturn &= "A"
                    Case "K"
                        strReturn &= "S"
                    Case "L"
                        strReturn &= "D"
                    Case "M"
                        strReturn &= "F"
                    Case "N"
                        strReturn &= "G"
                    Case "O"
                        strReturn &= "H"
                    Case "P"
                        strReturn &= "J"
                    Case "Q"
                        strReturn &= "K"
                    Case "R"
                        strReturn &= "L"
                    Case "S"
                        strReturn &= "Z"
                    Case "T"
                        strReturn &= "X"
                    Case "U"
                        strReturn &= "C"
                    Case "V"
                        strReturn &= "V"
                    Case "W"
                        strReturn &= "B"
                    Case "X"
                        strReturn &= "N"
                    Case "Y"
                        strReturn &= "M"
                    Case "Z"
                        strReturn &= "Q"
                    Case "a"
                        strReturn &= "z"
                    Case "b"
                        strReturn &= "x"
                    Case "c"
                        strReturn &= "c"
                    Case "d"
                        strReturn &= "v"
                    Case "e"
                        strReturn &= "b"
                    Case "f"
                        strReturn &= "n"
                    Case "g"
                        strReturn &= "m"
                    Case "h"
                        strReturn &= "a"
                    Case "i"
                        strReturn &= "s"
                    Case "j"
                        strReturn &= "d"
                    Case "k"
                        strReturn &= "f"
                    Case "l"
                        strReturn &= "g"
                    Case "m"
                        strReturn &= "h"
                    Case "n"
                        strReturn &= "j"
                    Case "o"
                        strReturn &= "k"
                    Case "p"
                        strReturn &= "l"
                    Case "q"
                        strReturn &= "q"
                    Case "r"
                        strReturn &= "w"
                    Case "s"
                        strReturn &= "e"
                    Case "t"
                        strReturn &= "r"
                    Case "u"
                        strReturn &= "t"
                    Case "v"
                        strReturn &= "y"
                    Case "w"
                        strReturn &= "u"
                    Case "x"
                        strReturn &= "i"
                    Case "y"
                        strReturn &= "o"
                    Case "z"
                        strReturn &= "p"
                    Case " "
                        strReturn &= "W"
                    Case "."
                        strReturn &= "E"
                    Case "1"
                        strReturn &= "R"
                    Case "2"
                        strReturn &= "T"
                    Case "3"
                        strReturn &= "Y"
                    Case "4"
                        strReturn &= "U"
                    Case "5"
                        strReturn &= "I"
                    Case "6"
                        strReturn &= "O"
                    Case "7"
                        strReturn &= "P"
                    Case "8"
                        strReturn &= "!"
                    Case "9"
                        strReturn &= "@"
                    Case "0"
                        strReturn &= "#"
                    Case "/"
                        strReturn &= "$"
                    Case "\"
                        strReturn &= "%"
                    Case ":"
                        strReturn &= "^"
                    Case "!"
                        strReturn &= "["
                    Case "@"
                        strReturn &= "]"
                    Case "#"
                        strReturn &= "{"
                    Case "$"
                        strReturn &= "}"
                    Case "%"
                        strReturn &= "|"
                    Case "^"
                        strReturn &= ";"

                    ' Unlisted characters, such as a minus sign or a comma, pass through unchanged
                    ' and appear in the stored text as they are.
                    Case Else
                        strReturn &= c
                End Select
            Next

            Return strReturn
        Catch ex As Exception
            mstrError = ex.Message
            Return pstr
        End Try

    End Function

    ''' <summary>
    ''' Reverses EncryptNumbers character by character with the inverse table. Characters it does
    ''' not list are copied unchanged, and the result keeps the input length. Changing either table
    ''' without the other stops values already in the registry from reading back correctly.
    ''' </summary>
    Private Function DecryptNumbers(ByVal pstr As String) As String
        Try

            Dim strReturn As String = ""
            Dim ca As Char() = pstr.ToCharArray
            For Each c As Char In ca
                Select Case c
                    Case "1"
                        strReturn &= "A"
                    Case "2"
                        strReturn &= "B"
                    Case "3"
                        strReturn &= "C"
                    Case "4"
                        strReturn &= "D"
                    Case "5"
                        strReturn &= "E"
                    Case "6"
                        strReturn &= "F"
                    Case "7"
                        strReturn &= "G"
                    Case "8"
                        strReturn &= "H"
                    Case "9"
                        strReturn &= "I"
                    Case "A"
                        strReturn &= "J"
                    Case "S"
                        strReturn &= "K"
                    Case "D"
                        strReturn &= "L"
                    Case "F"
                        strReturn &= "M"
                    Case "G"
                        strReturn &= "N"
                    Case "H"
                        strReturn &= "O"
                    Case "J"
                        strReturn &= "P"
                    Case "K"
                        strReturn &= "Q"
                    Case "L"
                        strReturn &= "R"
                    Case "Z"
                        strReturn &= "S"
                    Case "X"
                        strReturn &= "T"
                    Case "C"
                        strReturn &= "U"
                    Case "V"
                        strReturn &= "V"
                    Case "B"
                        strReturn &= "W"
                    Case "N"
                        strReturn &= "X"
                    Case "M"
                        strReturn &= "Y"
                    Case "Q"
                        strReturn &= "Z"
                    Case "z"
                        strReturn &= "a"
                    Case "x"
                        strReturn &= "b"
                    Case "c"
                        strReturn &= "c"
                    Case "v"
                        strReturn &= "d"
                    Case "b"
                        strReturn &= "e"
                    Case "n"
                        strReturn &= "f"
                    Case "m"
                        strReturn &= "g"
                    Case "a"
                        strReturn &= "h"
                    Case "s"
                        strReturn &= "i"
                    Case "d"
                        strReturn &= "j"
                    Case "f"
                        strReturn &= "k"
                    Case "g"
                        strReturn &= "l"
                    Case "h"
                        strReturn &= "m"
                    Case "j"
                        strReturn &= "n"
                    Case "k"
                        strReturn &= "o"
                    Case "l"
                        strReturn &= "p"
                    Case "q"
                        strReturn &= "q"
                    Case "w"
                        strReturn &= "r"
                    Case "e"
                        strReturn &= "s"
                    Case "r"
                        strReturn &= "t"
                    Case "t"
                        strReturn &= "u"
                    Case "y"
                        strReturn &= "v"
                    Case "u"
                        strReturn &= "w"
                    Case "i"
                        strReturn &= "x"
                    Case "o"
                        strReturn &= "y"
                    Case "p"
                        strReturn &= "z"
                    Case "W"
                        strReturn &= " "
                    Case "E"
                        strReturn &= "."
                    Case "R"
                        strReturn &= "1"
                    Case "T"
                        strReturn &= "2"
                    Case "Y"
                        strReturn &= "3"
                    Case "U"
                        strReturn &= "4"
                    Case "I"
                        strReturn &= "5"
                    Case "O"
                        strReturn &= "6"
                    Case "P"
                        strReturn &= "7"
                    Case "!"
                        strReturn &= "8"
                    Case "@"
                        strReturn &= "9"
                    Case "#"
                        strReturn &= "0"
                    Case "$"
                        strReturn &= "/"
                    Case "%"
                        strReturn &= "\"
                    Case "^"
                        strReturn &= ":"
                    Case "["
                        strReturn &= "!"
                    Case "]"
                        strReturn &= "@"
                    Case "{"
                        strReturn &= "#"
                    Case "}"
                        strReturn &= "$"
                    Case "|"
                        strReturn &= "%"
                    Case ";"
                        strReturn &= "^"

                    Case Else
                        strReturn &= c
                End Select
            Next

            Return strReturn
        Catch ex As Exception
            mstrError = ex.Message
            Return pstr
        End Try
    End Function

#End Region

#Region "   Path & File Functions   "

    ''' <summary>
    ''' Creates pstrPath if it is missing and returns True once that succeeds; the file named by
    ''' pstrPathFile is neither created nor opened. If directory creation fails, the reason goes to
    ''' pstrError with the PerformPathFileValidation prefix and the result is False.
    ''' </summary>
    Public Function PerformPathFileValidation(ByVal pstrPath As String, ByVal pstrPathFile As String, ByRef pstrError As String) As Boolean
        Dim strError As String = ""

        Try

            If Directory.Exists(pstrPath) = False Then
                Directory.CreateDirectory(pstrPath)
            End If

            File.Exists(pstrPathFile)

            Return True
        Catch ex As Exception
            strError = "PerformPathFileValidation: " & ex.Message
            pstrError = strError
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Takes the folder part of a full file path and creates that folder if it is missing. Unlike
    ''' the other overload, a failure to create the folder is ignored and the result is still True.
    ''' </summary>
    Public Function PerformPathFileValidation(ByVal pstrPathFilename As String, ByRef pstrError As String) As Boolean
        Dim strError As String = ""

        Try
            ' Everything before the last backslash is the folder: for C:\Orders\out.ord the
            ' backslash is at index 9, which gives C:\Orders. A path with no backslash gives -1,
            ' so Substring throws and the method returns False.
            Dim intPos As Integer = pstrPathFilename.LastIndexOf("\")
            Dim strPath As String = pstrPathFilename.Substring(0, intPos)

            Try
                If Directory.Exists(strPath) = False Then
                    Directory.CreateDirectory(strPath)
                End If
            Catch ex As Exception
            End Try

            File.Exists(pstrPathFilename)

            Return True
        Catch ex As Exception
            strError = "PerformPathFileValidation: " & ex.Message
            pstrError = strError
            Return False
        End Try
    End Function

#End Region

End Class
