Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Data.SqlClient
Imports Microsoft.Win32

Partial Public Class clsCALRODORExpressSettings

#Region "Error Members"
#End Region
#Region "Message Members"
#End Region
#Region "Registry Member Names"
#End Region
#Region "Mode Setting Members"
#End Region
#Region "Library Setting Members"
#End Region
#Region "Sheet Setting Members"
#End Region
#Region "Version Setting Members"
#End Region
#Region "Reason Setting Members"
#End Region

#Region "Read Settings"
      ''' <summary>
      ''' Reads every mode setting in the order below and returns True only if all of them were
      ''' read. The first failure stops the rest. Values already read keep their new contents,
      ''' later ones keep their previous contents, and nothing is rolled back. Moving a setting in
      ''' this sequence changes which values survive a failure.
      ''' </summary>
      Public Function LoadModeSettings() As Boolean
          Try
              'Purpose: This function loads mode specific application settings.
              Dim strValue As String = ""

              ' Emptied first so a failed call never leaves "Settings loaded." behind from an
              ' earlier successful call.
              mstrMessage = ""

              'Get the RegNmModeIndex setting.
              If LoadRegistryValue(mstrRegNmModeIndex, strValue, mintModeIndex, mstrError) = False Then
                  ' The Catch copies this message back into mstrError, so the caller sees the
                  ' same text that LoadRegistryValue reported.
                  Throw New Exception(mstrError)
              End If
              'Set the ModeIndex to the GetSetting only if it was found.
              If strValue <> "" Then
                  ' Reached only for a non-empty result. An empty one leaves the previous value
                  ' in place, so a setting that already holds text can never be cleared to empty
                  ' through this load.
                  mintModeIndex = strValue
              End If
              'Get the RegNmMode setting.
              If LoadRegistryValue(mstrRegNmMode, strValue, strMode, mstrError) = False Then
                  Throw New Exception(mstrError)
              End If
              'Get the RegNmSlsmnNo setting.
              If LoadRegistryValue(mstrRegNmSlsmnNo, strValue, mstrSlsmnNo, mstrError) = False Then
                  Throw New Exception(mstrError)
              End If
              'Set the SlsmnNo to the GetSetting only if it was found.
              If strValue <> "" Then
                  mstrSlsmnNo = strValue
              End If

              'Get the RegNmCustNo setting.
              If LoadRegistryValue(mstrRegNmCustNo, strValue, mstrCustNo, mstrError) = False Then
                  Throw New Exception(mstrError)
              End If
              'Set the CustNo to the GetSetting only if it was found.
              If strValue <> "" Then
                  mstrCustNo = strValue
              End If

              'Get the RegNmAllowCR setting.
              If LoadRegistryValue(mstrRegNmAllowCR, strValue, mblnAllowCR, mstrError) = False Then
                  Throw New Exception(mstrError)
              End If
              'Set the AllowCR to the GetSetting only if it was found.
              If strValue <> "" Then
                  mblnAllowCR = ConvertBoolean(strValue)
              End If

              'Get the RegNmReasons setting.
              If LoadRegistryValue(mstrRegNmReasons, strValue, mstrReasons, mstrError) = False Then
                  Throw New Exception(mstrError)
              End If
              'Set the Reasons to the GetSetting only if it was found.
              If strValue <> "" Then
                  ' mstrReasons has its own region but is filled only here. No separate Load
                  ' function reads it, so LoadModeSettings must run first.
                  mstrReasons = strValue
              End If

              'Get the RegNmDefaultCreditsToUM1 setting.
              If LoadRegistryValue(mstrRegNmDefaultCreditsToUM1, strValue, mblnDefaultCreditsToUM1, mstrError) = False Then
                  Throw New Exception(mstrError)
              End If
              'Set the DefaultCreditsToUM1 to the GetSetting only if it was found.
              If strValue <> "" Then
                  mblnDefaultCreditsToUM1 = ConvertBoolean(strValue)
              End If

              'Get the RegNmCorpCustNos setting.
              If LoadRegistryValue(mstrRegNmCorpCustNos, strValue, mstrCorpCustNos, mstrError) = False Then
                  Throw New Exception(mstrError)
              End If
              'Set the CorpCustNos to the GetSetting only if it was found.
              If strValue <> "" Then
                  mstrCorpCustNos = strValue
              End If

              'Get the RegNmAllowLabels setting.
              If LoadRegistryValue(mstrRegNmAllowLabels, strValue, mblnAllowLabels, mstrError) = False Then
                  Throw New Exception(mstrError)
              End If
              'Set the AllowLabels to the GetSetting only if it was found.
              If strValue <> "" Then
                  mblnAllowLabels = ConvertBoolean(strValue)
              End If

              'Get the RegNmAllowAutoLabels setting.
              If LoadRegistryValue(mstrRegNmAllowAutoLabels, strValue, mblnAllowAutoLabels, mstrError) = False Then
                  Throw New Exception(mstrError)
              End If
              'Set the AllowAutoLabels to the GetSetting only if it was found.
              If strValue <> "" Then
                  mblnAllowAutoLabels = ConvertBoolean(strValue)
              End If

              'Get the RegNmAllowRetailInv setting.
              If LoadRegistryValue(mstrRegNmAllowRetailInv, strValue, mblnAllowRetailInv, mstrError) = False Then
                  Throw New Exception(mstrError)
              End If
              'Set the AllowRetailInv to the GetSetting only if it was found.
              If strValue <> "" Then
                  mblnAllowRetailInv = ConvertBoolean(strValue)
              End If

              'Get the RegNmAllowPrebooks setting.
              If LoadRegistryValue(mstrRegNmAllowPrebooks, strValue, mblnAllowPrebooks, mstrError) = False Then
                  Throw New Exception(mstrError)
              End If
              'Set the AllowPrebooks to the GetSetting only if it was found.
              If strValue <> "" Then
                  mblnAllowPrebooks = ConvertBoolean(strValue)
              End If

              'Get the RegNmAllowPriceChg setting.
              If LoadRegistryValue(mstrRegNmAllowPriceChg, strValue, mblnAllowPriceChg, mstrError) = False Then
                  Throw New Exception(mstrError)
              End If
              'Set the AllowPriceChg to the GetSetting only if it was found.
              If strValue <> "" Then
                  mblnAllowPriceChg = ConvertBoolean(strValue)
              End If

              'Get the RegNmAllowRoutes setting.
              If LoadRegistryValue(mstrRegNmAllowRoutes, strValue, mblnAllowRoutes, mstrError) = False Then
                  Throw New Exception(mstrError)
              End If
              'Set the AllowRoutes to the GetSetting only if it was found.
              If strValue <> "" Then
                  mblnAllowRoutes = ConvertBoolean(strValue)
              End If

              'Get the RegNmAllowPOs setting.
              If LoadRegistryValue(mstrRegNmAllowPOs, strValue, mblnAllowPOs, mstrError) = False Then
                  Throw New Exception(mstrError)
              End If
              'Set the AllowPOs to the GetSetting only if it was found.
              If strValue <> "" Then
                  mblnAllowPOs = ConvertBoolean(strValue)
              End If

              'Get the RegNmMultipleWarehouse setting.
              If LoadRegistryValue(mstrRegNmMultipleWarehouse, strValue, mblnMultipleWarehouse, mstrError) = False Then
                  Throw New Exception(mstrError)
              End If
              'Set the MultipleWarehouse to the GetSetting only if it was found.
              If strValue <> "" Then
                  mblnMultipleWarehouse = ConvertBoolean(strValue)
              End If

              'Get the RegNmWarehouses setting.
              If LoadRegistryValue(mstrRegNmWarehouses, strValue, mstrWarehouses, mstrError) = False Then
                  Throw New Exception(mstrError)
              End If
              'Set the Warehouses to the GetSetting only if it was found.
              If strValue <> "" Then
                  mstrWarehouses = strValue
              End If

              'Get the RegNmClearScanner setting.
              If LoadRegistryValue(mstrRegNmClearScanner, strValue, mblnClearScanner, mstrError) = False Then
                  Throw New Exception(mstrError)
              End If
              'Set the ClearScanner to the GetSetting only if it was found.
              If strValue <> "" Then
                  mblnClearScanner = ConvertBoolean(strValue)
              End If

              'Get the RegNmAutoUpdateFiles setting.
              If LoadRegistryValue(mstrRegNmAutoUpdateFiles, strValue, mblnAutoUpdateFiles, mstrError) = False Then
                  Throw New Exception(mstrError)
              End If
              'Set the AutoUpdateFiles to the GetSetting only if it was found.
              If strValue <> "" Then
                  mblnAutoUpdateFiles = ConvertBoolean(strValue)
              End If

              'Get the RegNmAllowUnit1 setting.
              If LoadRegistryValue(mstrRegNmAllowUnit1, strValue, mblnAllowUnit1, mstrError) = False Then
                  Throw New Exception(mstrError)
              End If
              'Set the AllowUnit1 to the GetSetting only if it was found.
              If strValue <> "" Then
                  mblnAllowUnit1 = ConvertBoolean(strValue)
              End If

              'Get the RegNmAllowUnit2 setting.
              If LoadRegistryValue(mstrRegNmAllowUnit2, strValue, mblnAllowUnit2, mstrError) = False Then
                  Throw New Exception(mstrError)
              End If
              'Set the AllowUnit2 to the GetSetting only if it was found.
              If strValue <> "" Then
                  mblnAllowUnit2 = ConvertBoolean(strValue)
              End If

              'Get the RegNmAllowUnit3 setting.
              If LoadRegistryValue(mstrRegNmAllowUnit3, strValue, mblnAllowUnit3, mstrError) = False Then
                  Throw New Exception(mstrError)
              End If
              'Set the AllowUnit3 to the GetSetting only if it was found.
              If strValue <> "" Then
                  mblnAllowUnit3 = ConvertBoolean(strValue)
              End If

              'Get the RegNmAllowUnit4 setting.
              If LoadRegistryValue(mstrRegNmAllowUnit4, strValue, mblnAllowUnit4, mstrError) = False Then
                  Throw New Exception(mstrError)
              End If
              'Set the AllowUnit4 to the GetSetting only if it was found.
              If strValue <> "" Then
                  mblnAllowUnit4 = ConvertBoolean(strValue)
              End If

              'Get the RegNmDeviceIndex setting.
              If LoadRegistryValue(mstrRegNmDeviceIndex, strValue, mintDeviceIndex, mstrError) = False Then
                  Throw New Exception(mstrError)
              End If
              'Set the DeviceIndex to the GetSetting only if it was found.
              If strValue <> "" Then
                  ' Implicit String-to-Integer conversion. For example, "7" becomes 7 and "2.5"
                  ' rounds to even, giving 2. A value such as "A1" throws, the Catch returns
                  ' False, and DeviceCode and every setting after it are left unread.
                  mintDeviceIndex = strValue
              End If

              'Get the RegNmDeviceCode setting.
              If LoadRegistryValue(mstrRegNmDeviceCode, strValue, mstrDeviceCode, mstrError) = False Then
                  Throw New Exception(mstrError)
              End If
              'Set the DeviceCode to the GetSetting only if it was found.
              If strValue <> "" Then
                  mstrDeviceCode = strValue
              End If

              'Get the RegNmRCVCode setting.
              If LoadRegistryValue(mstrRegNmRCVCode, strValue, mstrRCVCode, mstrError) = False Then
                  Throw New Exception(mstrError)
              End If
              'Set the RCVCode to the GetSetting only if it was found.
              If strValue <> "" Then
                  mstrRCVCode = strValue
              End If

              'Get the RegNmDspTicker setting.
              If LoadRegistryValue(mstrRegNmDspTicker, strValue, mblnDisplayTicker, mstrError) = False Then
                  Throw New Exception(mstrError)
              End If
              'Set the DisplayTicker to the GetSetting only if it was found.
              If strValue <> "" Then
                  mblnDisplayTicker = ConvertBoolean(strValue)
              End If

              'Get the RegNmLabelPrinting setting.
              If LoadRegistryValue(mstrRegNmLabelPrinting, strValue, mblnLabelPrinting, mstrError) = False Then
                  Throw New Exception(mstrError)
              End If
              'Set the LabelPrinting to the GetSetting only if it was found.
              If strValue <> "" Then
                  mblnLabelPrinting = ConvertBoolean(strValue)
              End If

              'Get the RegNmLabelExpires setting.
              If LoadRegistryValue(mstrRegNmLabelExpires, strValue, mstrLabelExpires, mstrError) = False Then
                  Throw New Exception(mstrError)
              End If
              'Set the LabelExpires to the GetSetting only if it was found.
              If strValue <> "" Then
                  mstrLabelExpires = strValue
              End If

              'Get the RegNmLabelServer setting.
              If LoadRegistryValue(mstrRegNmLabelServer, strValue, mstrLabelServer, mstrError) = False Then
                  Throw New Exception(mstrError)
              End If
              'Set the LabelServer to the GetSetting only if it was found.
              If strValue <> "" Then
                  mstrLabelServer = strValue
              End If

              'Get the RegNmAuthUser setting.
              If LoadRegistryValue(mstrRegNmAuthUser, strValue, mstrAuthUser, mstrError) = False Then
                  Throw New Exception(mstrError)
              End If
              'Set the AuthUser to the GetSetting only if it was found.
              If strValue <> "" Then
                  mstrAuthUser = strValue
              End If

              'Get the RegNmAuthPass setting.
              If LoadRegistryValue(mstrRegNmAuthPass, strValue, mstrAuthPass, mstrError) = False Then
                  Throw New Exception(mstrError)
              End If
              'Set the AuthPass to the GetSetting only if it was found.
              If strValue <> "" Then
                  mstrAuthPass = strValue
              End If

              'Get the RegNmLicenseKey setting.
              If LoadRegistryValue(mstrRegNmLicenseKey, strValue, mstrLicenseKey, mstrError) = False Then
                  Throw New Exception(mstrError)
              End If
              'Set the LicenseKey to the GetSetting only if it was found.
              If strValue <> "" Then
                  mstrLicenseKey = strValue
              End If

              ' Reached only after every setting above was read without a failure.
              mstrMessage = "Settings loaded."
              LoadModeSettings = True
          Catch excError As Exception
              ' This also catches conversion errors such as the DeviceIndex assignment. A bad
              ' stored value therefore reports False here instead of throwing to the caller.
              mstrError = excError.Message
              LoadModeSettings = False
          End Try
      End Function

      ''' <summary>
      ''' Reads the three library document/file pairs with the same rules as LoadModeSettings: an
      ''' empty result keeps the current value, and the first failure stops the rest. A failure
      ''' between a LibDoc and its LibFile leaves that pair half updated, with a new document and
      ''' the old file.
      ''' </summary>
      Public Function LoadLibrarySettings() As Boolean
          Try
              'Purpose: This function loads mode specific application settings.
              Dim strValue As String = ""

              ' Emptied first so a failed call never leaves "Settings loaded." behind from an
              ' earlier successful call.
              mstrMessage = ""

              'Get the RegNmLibDoc1 setting.
              If LoadRegistryValue(mstrRegNmLibDoc1, strValue, mstrLibDoc1, mstrError) = False Then
                  ' The Catch copies this message back into mstrError, so the caller sees the
                  ' same text that LoadRegistryValue reported.
                  Throw New Exception(mstrError)
              End If
              'Set the LibDoc1 to the GetSetting only if it was found.
              If strValue <> "" Then
                  mstrLibDoc1 = strValue
              End If

              'Get the RegNmLibFile1 setting.
              If LoadRegistryValue(mstrRegNmLibFile1, strValue, mstrLibFile1, mstrError) = False Then
                  Throw New Exception(mstrError)
              End If
              'Set the LibFile1 to the GetSetting only if it was found.
              If strValue <> "" Then
                  mstrLibFile1 = strValue
              End If

              'Get the RegNmLibDoc2 setting.
              If LoadRegistryValue(mstrRegNmLibDoc2, strValue, mstrLibDoc2, mstrError) = False Then
                  Throw New Exception(mstrError)
              End If
              'Set the LibDoc2 to the GetSetting only if it was found.
              If strValue <> "" Then
                  mstrLibDoc2 = strValue
              End If

              'Get the RegNmLibFile2 setting.
              If LoadRegistryValue(mstrRegNmLibFile2, strValue, mstrLibFile2, mstrError) = False Then
                  Throw New Exception(mstrError)
              End If
              'Set the LibFile2 to the GetSetting only if it was found.
              If strValue <> "" Then
                  mstrLibFile2 = strValue
              End If

              'Get the RegNmLibDoc3 setting.
              If LoadRegistryValue(mstrRegNmLibDoc3, strValue, mstrLibDoc3, mstrError) = False Then
                  Throw New Exception(mstrError)
              End If
              'Set the LibDoc3 to the GetSetting only if it was found.
              If strValue <> "" Then
                  mstrLibDoc3 = strValue
              End If

              'Get the RegNmLibFile3 setting.
              If LoadRegistryValue(mstrRegNmLibFile3, strValue, mstrLibFile3, mstrError) = False Then
                  Throw New Exception(mstrError)
              End If
              'Set the LibFile3 to the GetSetting only if it was found.
              If strValue <> "" Then
                  mstrLibFile3 = strValue
              End If

              mstrMessage = "Settings loaded."
              ' Reached only after all six library values were read without a failure.
              LoadLibrarySettings = True
          Catch excError As Exception
              mstrError = excError.Message
              LoadLibrarySettings = False
          End Try
      End Function

      ''' <summary>
      ''' Reads the single sheet list. If nothing is found, mstrSheets keeps whatever it held
      ''' before the call.
      ''' </summary>
      Public Function LoadSheetSettings() As Boolean
          Try
              'Purpose: This function loads mode specific application settings.
              Dim strValue As String = ""

              ' Emptied first so a failed call never leaves "Settings loaded." behind from an
              ' earlier successful call.
              mstrMessage = ""

              'Get the RegNmSheets setting.
              If LoadRegistryValue(mstrRegNmSheets, strValue, mstrSheets, mstrError) = False Then
                  ' The Catch copies this message back into mstrError, so the caller sees the
                  ' same text that LoadRegistryValue reported.
                  Throw New Exception(mstrError)
              End If
              'Set the Sheets to the GetSetting only if it was found.
              If strValue <> "" Then
                  mstrSheets = strValue
              End If

              mstrMessage = "Settings loaded."
              LoadSheetSettings = True
          Catch excError As Exception
              mstrError = excError.Message
              LoadSheetSettings = False
          End Try
      End Function

      ''' <summary>
      ''' Reads the single version list. If nothing is found, mstrVersions keeps whatever it held
      ''' before the call.
      ''' </summary>
      Public Function LoadVersionSettings() As Boolean
          Try
              'Purpose: This function loads mode specific application settings.
              Dim strValue As String = ""

              ' Emptied first so a failed call never leaves "Settings loaded." behind from an
              ' earlier successful call.
              mstrMessage = ""

              'Get the RegNmVersions setting.
              If LoadRegistryValue(mstrRegNmVersions, strValue, mstrVersions, mstrError) = False Then
                  ' The Catch copies this message back into mstrError, so the caller sees the
                  ' same text that LoadRegistryValue reported.
                  Throw New Exception(mstrError)
              End If
              'Set the Versions to the GetSetting only if it was found.
              If strValue <> "" Then
                  mstrVersions = strValue
              End If

              mstrMessage = "Settings loaded."
              LoadVersionSettings = True
          Catch excError As Exception
              mstrError = excError.Message
              LoadVersionSettings = False
          End Try
      End Function
#End Region

  End Class
