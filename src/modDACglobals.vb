' Holds the application-wide state and helpers that the forms share. This includes lazily created
' event and settings objects, sentinel "null" values, and routines that fill combo boxes from the
' settings. The barcode helpers convert between six-digit zero-suppressed and eleven-digit UPC
' forms and append a mod-10 check digit. FindViaCALRODORLogic chains these helpers to try a
' scanned code in several shapes against the item lookups until one matches. Every loader and
' lookup reaches settings through objSettings, so the first such call creates and loads the single
' shared settings object. Most routines catch their own exceptions, leave the message in gstrError
' or mstrError, and return False or an empty or partial value instead of throwing.
Option Strict Off
Option Explicit On
Imports System.IO.File
Imports System.IO.Directory
Imports ChilkatDotNet2
Imports RENNOFEN.modGlobals
Module modDACglobals
    ''' <summary>
    ''' Dim in a Module is private, so these message strings can only be read inside this module;
    ''' gstrError is set by the combo loaders, the settings load and RecursiveDelete, while
    ''' mstrError is set by the barcode and item lookup functions.
    ''' </summary>
    Dim gstrError As String = ""
    Dim mstrError As String = ""
    Dim mstrMessage As String = ""
    ''' <summary>
    ''' Evaluated once, when the module is first touched, from the application domain's base
    ''' directory.
    ''' </summary>
    Public gstrInstallPath As String = System.AppDomain.CurrentDomain.BaseDirectory()
    Public gstrSupportPath As String = "https://support.example/Start.pdf"
    Public gstrAppName As String = gstrAppName & ""
    Public gstrDistributorName As String = "Distributor Name"

    Public Enum genuEventLog As Integer
        inteDEStarted = 100
        inteDEUpload = 200
        inteDEDownload = 300
        inteDEWarning = 400
        inteDEError = 500
        inteDEMessage = 600
        inteDEStopped = 900
    End Enum

    Private gobjEvents As clsCALRODOREvents
    ''' <summary>
    ''' Public, so code that reads gobjSettings directly gets Nothing until objSettings has run
    ''' once, and gets an object that skipped LoadSettings if it assigns one itself.
    ''' </summary>
    Public gobjSettings As clsCALRODORExpressSettings

    Public Const gintFormMarginX As Integer = 20
    Public Const gintFormMarginY As Integer = 90

    Private gdateToExpire As Date = CDate("9/30/2050")
    ''' <summary>
    ''' Sentinels for missing values: FindItemInItemsFile treats an item whose strItemNum equals
    ''' this string as not found, and FormatCALRODORDateToDate returns gdteNull when it cannot parse
    ''' its input.
    ''' </summary>
    Private gstrNull As String = ":NULL:"
    Private gdteNull As Date = CDate("1/1/1900")
    Private gdblNull As Double = -0.01
    ''' <summary>
    ''' Starts True; LoadOrderTypesCBO sets it False after filling a list, and the
    ''' blnOrderTypesChanged setter can raise it again.
    ''' </summary>
    Private gblnOrderTypesChanged As Boolean = True
    ''' <summary>
    ''' Names must stay in the same order as enumScanType, because LoadScanTypesCBO uses each enum
    ''' position as the split index; an enum member with no matching name makes that index fail and
    ''' the loader return False.
    ''' </summary>
    Private mstrScanTypes As String = "Opticon 2001,Text File,CSV File,Symbol CS1504,SELTAVO Text File,Telxon,Opticon OPL9728,Motorola CS3070"
    Private Enum enumScanType As Integer
        inteOpticon2001 = 0
        inteTextFile
        inteCSVFile
        inteCS1504
        inteSELTAVOTextFile
        inteTelxon
        inteOPL9728
        inteCS3070
        ''' <summary>
        ''' inteCount is the number of scan types (8 here) and is used only as the loop bound, so it
        ''' must stay last.
        ''' </summary>
        inteCount
    End Enum
#Region " Properties "
    ''' <summary>
    ''' Creates the shared events object on first read and returns that same instance on every later
    ''' read.
    ''' </summary>
    Public ReadOnly Property objEvents() As clsCALRODOREvents
        Get
            If gobjEvents Is Nothing Then
                gobjEvents = New clsCALRODOREvents
            End If
            Return gobjEvents
        End Get
    End Property
    ''' <summary>
    ''' Creates the settings object on first read and loads it before returning it, so every caller
    ''' shares one loaded instance.
    ''' </summary>
    Public ReadOnly Property objSettings() As clsCALRODORExpressSettings
        Get
            If gobjSettings Is Nothing Then
                gobjSettings = New clsCALRODORExpressSettings
                ' A failed load still leaves the object cached and returned, with the reason in
                ' gstrError; because gobjSettings is then no longer Nothing, the load is not
                ' attempted again.
                If Not gobjSettings.LoadSettings() Then
                    gstrError = gobjSettings.strError
                End If

            End If
            Return gobjSettings
        End Get
    End Property
    Public Property dateToExpire() As Date
        Get
            Return gdateToExpire
        End Get
        Set(ByVal Value As Date)
            gdateToExpire = Value
        End Set
    End Property

    Public ReadOnly Property dteNull() As Date
        Get
            Return gdteNull
        End Get
    End Property
    Public ReadOnly Property dblNull() As Double
        Get
            Return gdblNull
        End Get
    End Property
    Public ReadOnly Property strNull() As String
        Get
            Return gstrNull
        End Get
    End Property

#End Region
#Region " Load Warehouse CBO "
    ''' <summary>
    ''' Refills the combo with one entry per comma-separated warehouse in the settings, read back
    ''' through strWarehouse by index.
    ''' </summary>
    Public Function LoadWarehouseCBO(ByRef pcbo As ComboBox) As Boolean
        Try
            pcbo.Items.Clear()
            If objSettings.strWarehouses.Trim.Length > 0 Then
                ' The count comes from splitting strWarehouses, e.g. "A,B" gives indices 0 and 1;
                ' a blank list skips the loop and leaves the combo empty with no selection set.
                For intlp As Integer = 0 To objSettings.strWarehouses.Split(",").Length - 1
                    pcbo.Items.Add(objSettings.strWarehouse(intlp))
                Next
                pcbo.SelectedIndex = 0
            End If
            Return True
        Catch exc As Exception
            gstrError = exc.Message
            Return False
        End Try
    End Function

#End Region

#Region " Order Type Checks "
    Public Property blnOrderTypesChanged() As Boolean
        Get
            Return gblnOrderTypesChanged
        End Get
        Set(ByVal Value As Boolean)
            gblnOrderTypesChanged = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds the order-type list from the settings; "Order" is always first, and each optional
    ''' type is added only when its setting allows it.
    ''' </summary>
    Public Function LoadOrderTypesCBO(ByRef pcbo As ComboBox, ByVal pstrDefaultType As String) As Boolean
        Try
            Dim intDefaultOrder As Integer = 0
            pcbo.Items.Clear()

            pcbo.Items.Add("Order")
            If objSettings.blnAllowCR = True Then
                pcbo.Items.Add("Credit")
                ' Each default code is matched only when its type was actually added. The selected
                ' index is the position just appended, which shifts with the enabled types.
                ' Example: Credit off, Labels on, default "L" gives items Order, Labels and
                ' selects 1.
                If pstrDefaultType = "C" Then intDefaultOrder = pcbo.Items.Count - 1
            End If
            If objSettings.blnAllowLabels = True Then
                pcbo.Items.Add("Labels")
                If pstrDefaultType = "L" Then intDefaultOrder = pcbo.Items.Count - 1
            End If
            ' Auto Labels depends on a non-blank label server name rather than on a Boolean flag.
            If objSettings.strLabelServer.Trim.Length > 0 Then
                pcbo.Items.Add("Auto Labels")
                If pstrDefaultType = "A" Then intDefaultOrder = pcbo.Items.Count - 1
            End If
            If objSettings.blnAllowPrebooks = True Then
                pcbo.Items.Add("Pre-book")
                If pstrDefaultType = "P" Then intDefaultOrder = pcbo.Items.Count - 1
            End If
            If objSettings.blnAllowRetailInv = True Then
                pcbo.Items.Add("Retail Inventory")
                If pstrDefaultType = "R" Then intDefaultOrder = pcbo.Items.Count - 1
            End If

            ' intDefaultOrder starts at 0, so an unknown code, or the code of a disabled type,
            ' selects "Order".
            If intDefaultOrder >= 0 Then pcbo.SelectedIndex = intDefaultOrder

            gblnOrderTypesChanged = False

            Return True
        Catch exc As Exception
            gstrError = exc.Message
            Return False
        End Try
    End Function

#End Region

    Public Function LoadScanTypesCBO(ByRef pcbo As ComboBox) As Boolean
        Try
            pcbo.Items.Clear()
            ' Splits the name list on every pass and adds the name at each enum position, e.g.
            ' position 3 gives "Symbol CS1504".
            For intlp As Integer = 0 To enumScanType.inteCount - 1
                pcbo.Items.Add(mstrScanTypes.Split(",")(intlp))
            Next
            pcbo.SelectedIndex = 0

            Return True
        Catch exc As Exception
            gstrError = exc.Message
            Return False
        End Try
    End Function

#Region " Format Dates "
    ''' <summary>
    ''' Six characters are read as YYMMDD. Seven or more skip the first character, matching the
    ''' "1YYMMDD" form written by FormatDateToCALRODORDate. Example: "1240315" and "240315" both give 15
    ''' March of two-digit year 24. Shorter or unparsable input returns dteNull.
    ''' </summary>
    Public Function FormatCALRODORDateToDate(ByVal pstrDate As String) As Date
        Dim tdte As Date = gdteNull
        Try

            If pstrDate.Length < 6 Then Return gdteNull

            If pstrDate.Length < 7 Then
                ' Rearranges YYMMDD into month/day/year text for CDate, e.g. "240315" becomes
                ' "03/15/24". The parse follows the current culture's date order, and the century
                ' comes from CDate's two-digit-year rule.
                tdte = CDate(Mid(pstrDate, 3, 2) & "/" & Mid(pstrDate, 5, 2) & "/" & Mid(pstrDate, 1, 2))
                Return tdte
            End If
            ' Same rearrangement shifted one character right, so the leading character of the
            ' seven-character form is ignored.
            tdte = CDate(Mid(pstrDate, 4, 2) & "/" & Mid(pstrDate, 6, 2) & "/" & Mid(pstrDate, 2, 2))
            Return tdte
        Catch exc As Exception
            ' tdte is only replaced after CDate succeeds, so a parse failure returns gdteNull.
            Return tdte
        End Try
    End Function

    ''' <summary>
    ''' Builds the seven-character "1YYMMDD" form, e.g. 15 March 2024 gives "1" + "24" + "03" + "15"
    ''' = "1240315".
    ''' </summary>
    Public Function FormatDateToCALRODORDate(ByVal pDate As Date) As String
        Dim tstrValue As String = ""
        Try
            tstrValue = "1"
            ' Characters 3 and 4 of a four-digit year are its last two digits.
            tstrValue &= Mid(Year(pDate).ToString(), 3, 2)
            ' Month and day are each padded to two digits, so the result keeps a fixed width.
            If Month(pDate) > 9 Then
                tstrValue &= Month(pDate).ToString()
            Else
                tstrValue &= "0" & Month(pDate).ToString()
            End If
            If DatePart(DateInterval.Day, pDate) > 9 Then
                tstrValue &= DatePart(DateInterval.Day, pDate).ToString()
            Else
                tstrValue &= "0" & DatePart(DateInterval.Day, pDate).ToString()
            End If
            Return tstrValue
        Catch exc As Exception
            ' On an exception, returns whatever was built so far, which may be only "1".
            Return tstrValue
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Deletes the files in pstrDirectory that match the pstrBegins pattern, with "*" matching
    ''' every file. Returns True once the loop finishes and False only when the directory is missing
    ''' or listing it fails.
    ''' </summary>
    Public Function RecursiveDelete(ByVal pstrDirectory As String, Optional ByVal pstrBegins As String = "*") As Boolean
        Try
            If Not System.IO.Directory.Exists(pstrDirectory) Then
                RecursiveDelete = False
                ' Thrown inside this method's own Try, so the caller gets False and this message
                ' in gstrError rather than an exception.
                Throw New IO.DirectoryNotFoundException(pstrDirectory & " cannot be found! Please retry your request")
            End If

            ' GetFiles with a pattern lists only the files directly inside pstrDirectory;
            ' subdirectories and their files are not visited.
            For Each strFile As String In GetFiles(pstrDirectory, pstrBegins)
                Try
                    ' A file that cannot be deleted is skipped silently, so the rest are still
                    ' attempted and the method still reports success.
                    System.IO.File.Delete(strFile)
                Catch exc As Exception

                End Try
            Next

            RecursiveDelete = True
            ' Even the success text goes into gstrError, so that string alone does not show
            ' whether the call failed.
            gstrError = "All files deleted successfully!"
        Catch exc As Exception

            RecursiveDelete = False
            gstrError = exc.Message
        End Try
    End Function

#Region "Test Barcodes"
    ''' <summary>
    ''' Returns a fixed sample barcode for a test ID from 1 to 14; the inline labels describe the
    ''' intended scenario of some samples.
    ''' </summary>
    Function getTestBarcodeSELTAVO(ByVal pintTestID As Integer) As String
        Try
            Select Case (pintTestID)
                Case 1 'Repetitive Item 
                    Return "99900000343821"
                Case 2 'Repetitive Item - No check digit
                    Return "9900000343821"
                Case 3 'Partial item - Too big 
                    Return "900001001119"
                Case 4 'Invalid Item - Wrong supplier 
                    Return "000003438219"
                Case 5
                    Return "012546620635"
                Case 6 'Partial - 87 Items
                    Return "00001001119"
                Case 7 'PBK Item 
                    Return "00141307"
                Case 8
                    Return ""
                Case 9
                    Return "????????"
                Case 10
                    Return "????????"
                Case 11
                    Return "90014139"
                Case 12
                    Return "00141307"
                Case 13
                    Return "001413"
                Case 14
                    Return "??????"
            End Select
            ' Any ID outside the listed cases gives an empty string.
            Return ""
        Catch exc As Exception
            mstrError = exc.Message
            ' On an exception the message itself is returned in place of a barcode.
            Return mstrError

        End Try

    End Function


    ''' <summary>
    ''' Same contract as getTestBarcodeSELTAVO, with a different set of samples.
    ''' </summary>
    Function getTestBarcodeSHE(ByVal pintTestID As Integer) As String
        Try
            '*** Return a barcode to test 

            Select Case (pintTestID)
                Case 1 'Repetitive Item 
                    Return "000001"
                Case 2 'Repetitive Item - No check digit
                    Return "000000004152"
                Case 3 'Partial item - Too big 
                    Return "204023"
                Case 4 'Invalid Item - Wrong supplier 
                    Return "00000109"
                Case 5
                    Return "02040238"
                Case 6 'Partial - 87 Items
                    Return "92040239"
                Case 7 'PBK Item 
                    Return "00000199"
                Case 8
                    Return "03000000009"
                Case 9
                    Return "02040005168"
                Case 10
                    Return "903000000009"
                Case 11
                    Return "043650530059"
                Case 12
                    Return "008346238491"
                Case 13
                    Return "9904365053005"
                Case 14
                    Return "99904365053005"
            End Select
            Return ""
        Catch exc As Exception
            mstrError = exc.Message
            Return mstrError


        End Try

    End Function


#End Region

#Region " UPC Functions "
    ''' <summary>
    ''' Expands a six-digit zero-suppressed code into eleven digits with no check digit. The output
    ''' is a leading "0" plus the manufacturer and product digits, with zeros inserted according to
    ''' the last digit. Any input not exactly six characters, or matching no rule, gives "". The
    ''' rules are tested in order, so the first one that fits wins.
    ''' </summary>
    Public Function ExpandUPC(ByVal pstrZeroSupUPC As String) As String
        If Len(pstrZeroSupUPC) <> 6 Then
            Return ""
        Else
            If Mid$(pstrZeroSupUPC, 5, 1) <> "0" And Mid$(pstrZeroSupUPC, 6, 1) > "4" Then
                ' Example: "123455" has fifth digit 5 and last digit above 4, giving "0" + "12345"
                ' + "0000" + "5" = "01234500005".
                Return "0" + Mid$(pstrZeroSupUPC, 1, 5) + "0000" + Mid$(pstrZeroSupUPC, 6, 1)
            ElseIf Mid$(pstrZeroSupUPC, 4, 1) <> "0" And Mid$(pstrZeroSupUPC, 6, 1) = "4" Then
                ' Example: "123454" gives "0" + "1234" + "00000" + "5" = "01234000005".
                Return "0" + Mid$(pstrZeroSupUPC, 1, 4) + "00000" + Mid$(pstrZeroSupUPC, 5, 1)
            ElseIf (Mid$(pstrZeroSupUPC, 3, 1) >= "3" And Mid$(pstrZeroSupUPC, 3, 1) <= "9") And Mid$(pstrZeroSupUPC, 6, 1) = "3" Then
                ' Example: "123453" gives "0" + "123" + "00000" + "45" = "01230000045".
                Return "0" + Mid$(pstrZeroSupUPC, 1, 3) + "00000" + Mid$(pstrZeroSupUPC, 4, 2)
            ElseIf (Mid$(pstrZeroSupUPC, 6, 1) >= "0" And Mid$(pstrZeroSupUPC, 6, 1) <= "2") Then
                ' Example: "123450" gives "0" + "12" + "0" + "0000" + "345" = "01200000345";
                ' ZeroSuppressUPC maps that back to "123450".
                Return "0" + Mid$(pstrZeroSupUPC, 1, 2) + Mid$(pstrZeroSupUPC, 6, 1) + "0000" + Mid$(pstrZeroSupUPC, 3, 3)
            ElseIf (Mid$(pstrZeroSupUPC, 1, 1) = "0" And (Mid$(pstrZeroSupUPC, 2, 1) >= "1" And Mid$(pstrZeroSupUPC, 2, 1) <= "7")) Then
                Return "0" + Mid$(pstrZeroSupUPC, 1, 5) + "0000" + Mid$(pstrZeroSupUPC, 6, 1)
            Else
                Return ""
            End If
        End If
    End Function

    ''' <summary>
    ''' Reverses ExpandUPC: reduces a 10- to 12-character UPC to its six-digit zero-suppressed form,
    ''' or "" when the length is out of range or no rule fits.
    ''' </summary>
    Public Function ZeroSuppressUPC(ByVal pstrFullUPC As String) As String
        ' Note, this function assumes a complete UPC of 10 to 12 digits.
        If Len(pstrFullUPC) < 10 Or Len(pstrFullUPC) > 12 Then Return ""
        ' Normalises to eleven characters: a 10-character code gets a leading "0", and a
        ' 12-character code loses its last character, taken as the check digit.
        If Len(pstrFullUPC) = 10 Then
            pstrFullUPC = "0" + pstrFullUPC
        ElseIf Len(pstrFullUPC) = 12 Then
            pstrFullUPC = Left(pstrFullUPC, 11)
        End If
        'Check String and ' Assmume 123440001114
        If Mid$(pstrFullUPC, 2, 1) = "0" And Val(Mid$(pstrFullUPC, 3, 4)) >= 1000 And Val(Mid$(pstrFullUPC, 3, 4)) <= 7999 And Val(Mid$(pstrFullUPC, 7, 4)) = 0 Then
            Return Mid$(pstrFullUPC, 2, 5) + Mid$(pstrFullUPC, 11, 1)
        ElseIf (Mid$(pstrFullUPC, 4, 1) >= "0" And Mid$(pstrFullUPC, 4, 1) <= "2") And Val(Mid$(pstrFullUPC, 5, 4)) = 0 Then
            ' Example: "01200000345" has 0 in position 4 and zeros in positions 5 to 8, giving
            ' "12" + "345" + "0" = "123450".
            Return Mid$(pstrFullUPC, 2, 2) + Mid$(pstrFullUPC, 9, 3) + Mid$(pstrFullUPC, 4, 1)
        ElseIf (Mid$(pstrFullUPC, 4, 1) >= "3" And Mid$(pstrFullUPC, 4, 1) <= "9") And Val(Mid$(pstrFullUPC, 5, 5)) = 0 Then
            Return Mid$(pstrFullUPC, 2, 3) + Mid$(pstrFullUPC, 10, 2) + "3"
        ElseIf Mid$(pstrFullUPC, 5, 1) <> "0" And Val(Mid$(pstrFullUPC, 6, 5)) = 0 Then
            ' Example: "01234000005" has 4 in position 5 and zeros in positions 6 to 10, giving
            ' "1234" + "5" + "4" = "123454".
            Return Mid$(pstrFullUPC, 2, 4) + Mid$(pstrFullUPC, 11, 1) + "4"
        ElseIf Mid$(pstrFullUPC, 6, 1) <> "0" And Val(Mid$(pstrFullUPC, 7, 4)) = 0 And Mid$(pstrFullUPC, 11, 1) > "4" Then
            Return Mid$(pstrFullUPC, 2, 5) + Mid$(pstrFullUPC, 11, 1)
        Else
            Return ""
        End If
    End Function


    ''' <summary>
    ''' Appends one mod-10 check digit. Characters in odd positions, counting from the first, are
    ''' weighted 3, and those in even positions are weighted 1. The input length is not checked. On
    ''' an exception the result is "".
    ''' </summary>
    Public Function CalculateCheckDigit(ByVal pstrBarcode As String) As String
        'This function will return a UPC with the check digit added - makes no attempt
        'to standardize the UPC length.  
        Try
            Dim intAccumEven As Integer = 0
            Dim intAccumOdd As Integer = 0
            Dim intTotal As Integer = 0
            Dim blnEvenChar As Boolean = True
            For Each strDigit As Char In pstrBarcode
                If blnEvenChar Then
                    intAccumEven += Val(strDigit)
                    intTotal += Val(strDigit) * 3
                Else
                    intAccumOdd += Val(strDigit)
                    intTotal += Val(strDigit)
                End If
                blnEvenChar = Not blnEvenChar
            Next
            'Two steps to multiplies - more modular!
            intAccumEven = intAccumEven * 3
            ' Recomputes the same weighted total that the loop already summed into intTotal, from
            ' the two separate accumulators.
            intTotal = intAccumEven + intAccumOdd
            Dim sngTotal As Single = intTotal / 10
            ' The fractional part of total/10, times ten, is assigned to an Integer, which rounds
            ' it to the remainder 0 to 9.
            intTotal = (sngTotal - Int(sngTotal)) * 10     '(Between_0 ' and 9)
            ' A nonzero remainder r gives check digit 10 - r; a remainder of 0 keeps check digit
            ' 0.
            If intTotal Then
                intTotal = 10 - intTotal
            End If

            ' Example: "01234500005" has weighted digits 0+2+4+0+0+5=11, times 3 = 33, plus
            ' 1+3+5+0+0=9, for a total of 42. The remainder is 2, so the check digit is 8, giving
            ' "012345000058".
            Return pstrBarcode & intTotal.ToString

        Catch exc As System.Exception
            mstrError = exc.Message
            Return ""
        End Try
    End Function

#End Region

#Region " Find Item "
    ''' <summary>
    ''' Tries a scanned barcode in several reshaped forms, chosen by its length after trimming and
    ''' padding, and returns True at the first lookup that fills tobjitem. The optional pstrBCType
    ''' matters only for eight-character EAN8 codes. Any exception gives False, with the message in
    ''' mstrError.
    ''' </summary>
    Public Function FindViaCALRODORLogic(ByVal tstrBarcode As String, ByRef tobjitem As clsDESelItem, Optional ByVal pstrBCType As String = "None") As Boolean
        Try
            ' Creates empty item and scan collections if the settings have none, so the lookups
            ' below have objects to call.
            If objSettings.objItems Is Nothing Then objSettings.objItems = New clsDEItems
            If objSettings.objScans Is Nothing Then objSettings.objScans = New clsCALRODORUpcs
            Dim tstrOrigBarcode As String = tstrBarcode
            tstrBarcode = tstrBarcode.Trim
            tstrOrigBarcode = tstrBarcode
            If tstrBarcode.Length < 6 Then
                ' Codes shorter than six characters are zero-padded on the left, e.g. "123"
                ' becomes "000123", so they follow the six-digit path.
                tstrBarcode = tstrBarcode.PadLeft(6, "0")
                tstrOrigBarcode = tstrBarcode
            End If
            '*** Process by Length
            If tstrBarcode.Length = 6 Then
                ' A six-digit code is tried first as an item number, and only then as a barcode.
                If FindViaCALRODORLogicITM(tstrBarcode, tobjitem) Then Return True
                If FindViaCALRODORLogicBC(tstrBarcode, tobjitem) Then Return True
            Else
                If FindViaCALRODORLogicBC(tstrBarcode, tobjitem) Then Return True
            End If

            Select Case (tstrBarcode.Length)
                Case 6
                    ' A six-digit code is next treated as zero-suppressed: it is tried in its
                    ' eleven-digit expanded form, then again with a check digit appended, making
                    ' twelve digits.
                    tstrBarcode = ExpandUPC(tstrBarcode)
                    If tstrBarcode.Length > 0 Then
                        If FindViaCALRODORLogicBC(tstrBarcode, tobjitem) Then Return True
                        tstrBarcode = CalculateCheckDigit(tstrBarcode)
                        If tstrBarcode.Length > 0 Then
                            If FindViaCALRODORLogicBC(tstrBarcode, tobjitem) Then Return True
                            tstrBarcode = tstrOrigBarcode : Return False
                        Else
                            tstrBarcode = tstrOrigBarcode : Return False
                        End If
                    Else
                        tstrBarcode = tstrOrigBarcode : Return False
                    End If
                Case 8   ' Special EAN08
                    If pstrBCType.ToUpper = "EAN8" Or pstrBCType.ToUpper = "EAN-8" Then
                        ' For a declared EAN8, a "0" in the seventh character means the first six
                        ' characters are looked up as an item number, and no other form is tried.
                        If tstrBarcode.Substring(6, 1) = "0" Then
                            tstrBarcode = tstrBarcode.Substring(0, 6)
                            If FindViaCALRODORLogicITM(tstrBarcode, tobjitem) Then Return True
                            tstrBarcode = tstrOrigBarcode : Return False
                        End If
                    End If
                    ' item        check      supp
                    ' 23217        1       0 0046
                    ' 015160   	1	001310019156
                    ' idRetLogic   Searched for EAN8
                    ' EAN8 extracted X1 zero
                    ' Item        Check       Supp
                    ' 023217   	6	0000469136
                    ' note UPC is 8 long.....
                    Dim tstrZeroSup As String = ""
                    ' Otherwise characters 2 to 7 are expanded as a zero-suppressed code and tried
                    ' without, then with, a check digit.
                    tstrBarcode = tstrOrigBarcode.Substring(1, 6)
                    tstrBarcode = ExpandUPC(tstrBarcode)
                    If tstrBarcode.Length > 0 Then
                        ' Item        Check       Supp
                        ' 023217   	6	1000469136
                        tstrZeroSup = ZeroSuppressUPC(tstrBarcode)
                        If FindViaCALRODORLogicBC(tstrBarcode, tobjitem) Then Return True
                        tstrBarcode = CalculateCheckDigit(tstrBarcode)
                        If tstrBarcode.Length > 0 Then
                            If FindViaCALRODORLogicBC(tstrBarcode, tobjitem) Then Return True
                            tstrBarcode = tstrOrigBarcode
                        Else
                            tstrBarcode = tstrOrigBarcode
                        End If
                    Else
                        tstrBarcode = tstrOrigBarcode
                    End If

                    ' Try Item in Position 2-7 ( '000003438219 )
                    ' Item        Check       Supp
                    ' 000003               0000438219
                    tstrBarcode = tstrOrigBarcode.Substring(1, 6)
                    ' Need to Find ITEM FIRST!
                    If FindViaCALRODORLogicBC(tstrBarcode, tobjitem) Then Return True
                    ' After the expanded forms fail, characters 2 to 7 are tried as a raw barcode,
                    ' and then the first six characters as an item number.
                    tstrBarcode = tstrOrigBarcode
                    ' Item
                    ' 00000343                8219
                    tstrBarcode = tstrBarcode.Substring(0, 6)
                    If FindViaCALRODORLogicITM(tstrBarcode, tobjitem) Then Return True
                    Return False
                Case 11
                    ' Eleven characters: first tried without the last character, then as the full
                    ' eleven with a computed check digit appended.
                    tstrBarcode = tstrBarcode.Substring(0, 10)   '  This is for a ITEM with the check digit
                    If FindViaCALRODORLogicBC(tstrBarcode, tobjitem) Then Return True
                    tstrBarcode = tstrOrigBarcode                   '  Try adding check digit... 
                    tstrBarcode = CalculateCheckDigit(tstrBarcode)
                    If tstrBarcode.Length > 0 Then
                        If FindViaCALRODORLogicBC(tstrBarcode, tobjitem) Then Return True
                        tstrBarcode = tstrOrigBarcode
                        Return False
                    Else
                        tstrBarcode = tstrOrigBarcode
                        Return False
                    End If
                Case 12
                    ' ***ITm = 000003438219
                    tstrBarcode = tstrBarcode.Substring(1, 10)   '  This will trim the lead zero and the check digit
                    If FindViaCALRODORLogicBC(tstrBarcode, tobjitem) Then Return True
                    '      check digit make 00034382195
                    tstrBarcode = tstrOrigBarcode.Substring(0, 11)
                    If FindViaCALRODORLogicBC(tstrBarcode, tobjitem) Then Return True
                    tstrBarcode = "00" & tstrOrigBarcode
                    If FindViaCALRODORLogicBC(tstrBarcode, tobjitem) Then Return True
                    Return False
                Case 13
                    ' ***ITm = 000003438219
                    tstrBarcode = tstrBarcode.Substring(2, 11)
                    If FindViaCALRODORLogicBC(tstrBarcode, tobjitem) Then Return True
                    Return False
                Case 14
                    ' Fourteen characters: the last eleven are tried, e.g. "99900000343821"
                    ' becomes "00000343821".
                    tstrBarcode = tstrBarcode.Substring(3, 11)
                    If FindViaCALRODORLogicBC(tstrBarcode, tobjitem) Then Return True
                    Return False
                Case Else
                    ' Lengths 7, 9, 10 and above 14 get only the single barcode attempt made
                    ' before this Select.
                    Return False
            End Select

        Catch exc As Exception
            mstrError = exc.Message
            Return False
        End Try

    End Function

    Public Function FindViaCALRODORLogicBC(ByVal tstrBarcode As String, ByRef tobjitem As clsDESelItem) As Boolean
        Try
            '***Not going to lookup the BC file..
        Catch exc As Exception
            mstrError = exc.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Looks the value up as an item number, always passing unit "0".
    ''' </summary>
    Public Function FindViaCALRODORLogicITM(ByVal tstrBarcode As String, ByRef tobjitem As clsDESelItem) As Boolean
        Try
            If FindItemInItemsFile(tstrBarcode, "0", tobjitem) Then Return True
            Return False
        Catch exc As Exception
            mstrError = exc.Message
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Finds pstrBarcode as an item number in the loaded items and copies the match into a fresh
    ''' pobjItem. Returns True on a hit. A miss sets mstrError and returns False.
    ''' </summary>
    Private Function FindItemInItemsFile(ByVal pstrBarcode As String, ByVal pstrUnit As String,
                                     ByRef pobjItem As clsDESelItem) As Boolean
        Try
            Dim tstrValues As String = pstrBarcode
            Dim tobjitem As New clsDEItem
            ' pobjItem is replaced before the lookup, so the caller's object is replaced with an
            ' empty item even when nothing is found.
            pobjItem = New clsDESelItem
            If objSettings.blnMultipleWarehouse Then
                ' With multiple warehouses enabled, only the first configured warehouse is
                ' searched.
                tobjitem = objSettings.objItems.FindWhseItem(objSettings.strWarehouse(0), tstrValues)
            Else
                tobjitem = objSettings.objItems.FindItem(tstrValues)
            End If

            ' A miss is recognised by the item number equalling the strNull sentinel, not by a
            ' Nothing result.
            If tobjitem.strItemNum <> strNull Then ' FOUND IT
                pobjItem.Copy(tobjitem)
                ' After copying, the order fields are reset (blank CR flag, zero price, quantity
                ' and unit), so a found item starts with no order values.
                pobjItem.strCR = " "
                pobjItem.strPrice = "0"
                pobjItem.strQty = "0"
                pobjItem.strUnit = "0"
                Return True
            Else
                mstrError = "Item not in items file"
                Return False
            End If

        Catch exc As Exception
            mstrError = exc.Message
            Return False
        End Try
    End Function


#End Region

#Region "IDT BDT Columns"
    ''' <summary>
    ''' Each member's value is the index of its column in strIDTColumn and strIDTColumnLength.
    ''' inteColCount (29) is the number of columns, so the enum, the name list and the length list
    ''' must all change together.
    ''' </summary>
    Public Enum enumIDTColumns
        'Topic,WhseCd,ItemNum,ItemDesc,UM1,UM2,UM3,UM4,U1ss,U2ss,U3ss,U4ss,QM1,QM2,QM3,QM4,UPC1,UPC2,UPC3,UPC4,
        'RtlPakDesc,GauranteedRet,SubItem,QOH1,QOH2,QOH3,QOH4,ItemStatus,StdSell

        inteColTopic
        inteColWhseCd
        inteColItem
        inteColItemDesc
        inteColUM1
        inteColUM2
        inteColUM3
        inteColUM4
        inteColU1ss
        inteColU2ss
        inteColU3ss
        inteColU4ss
        inteColQM1
        inteColQM2
        inteColQM3
        inteColQM4
        inteColUPC1
        inteColUPC2
        inteColUPC3
        inteColUPC4
        inteColRtlPakDesc
        inteColGuaranteedReturn
        inteColSubItem
        inteColQOH1
        inteColQOH2
        inteColQOH3
        inteColQOH4
        inteColItemStatus
        inteColStdSell
        inteColCount
    End Enum
    Public strIDTColumns As String = "Topic,WhseCd,ItemNum,ItemDesc,UM1,UM2,UM3,UM4,U1ss,U2ss,U3ss,U4ss,QM1,QM2,QM3,QM4,UPC1,UPC2,UPC3,UPC4,RtlPakDesc,GauranteedRet,SubItem,QOH1,QOH2,QOH3,QOH4,ItemStatus,StdSell"
    ''' <summary>
    ''' Module fields are initialised in declaration order, so each split array must stay below the
    ''' string it splits.
    ''' </summary>
    Public strIDTColumn() As String = strIDTColumns.Split(",")
    ''' <summary>
    ''' Column widths as text, in the same order as the names; they total 192, and callers must
    ''' convert them to numbers.
    ''' </summary>
    Public strIDTColumnLengths As String = "2,6,6,35,3,3,3,3,1,1,1,1,5,5,5,5,15,15,15,15,10,1,6,7,7,7,7,1,1"
    Public strIDTColumnLength() As String = strIDTColumnLengths.Split(",")

    ''' <summary>
    ''' Indexes strBDTColumn and strBDTColumnLength, the same way enumIDTColumns does for the IDT
    ''' arrays; inteColCount is 4.
    ''' </summary>
    Public Enum enumBDTColumns
        'Topic,ItemNum,RtlPakDesc,Price
        inteColTopic
        inteColItem
        inteColRtlPakDesc
        inteColPrice
        inteColCount
    End Enum
    Public strBDTColumns As String = "Topic,ItemNum,RtlPakDesc,Price"
    Public strBDTColumn() As String = strBDTColumns.Split(",")
    ''' <summary>
    ''' Widths of the four BDT columns, 25 in total; Topic is one character wide here but two in the
    ''' IDT layout.
    ''' </summary>
    Public strBDTColumnLengths As String = "1,6,10,8"
    Public strBDTColumnLength() As String = strBDTColumnLengths.Split(",")
#End Region
End Module
