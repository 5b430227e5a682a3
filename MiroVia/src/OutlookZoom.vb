' Keeps one zoom percentage in a per-user registry value and caches it in this instance.
' GetZoomSettings reads the registry only while the read status is ValueNotRead, and returns the
' cached iZoom on every later call. WriteZoomSettings rejects non-positive values, creates the key
' through CreateRegistryNodeKey if needed, writes the value and updates the cache, so the next
' read returns the written number without touching the registry.
Imports Microsoft.Office.Interop
Imports Microsoft.Win32

''' <summary>
''' Implements the interface to read and write the zoom percentages to the registry
''' </summary>
Public Class OutlookZoom

    ''' <summary>
    ''' Controls caching: only ValueNotRead makes GetZoomSettings read the registry, while
    ''' ValueFound and ValueNotFound both return iZoom as cached.
    ''' </summary>
    Private iReadStatus As Integer = eNumReadStatus.ValueNotRead
    Private iZoom As Integer
    Private REG_KEY_PATH As String = "Software\RalvoNex\MiroViaIn"
    Private REG_KEY_NAME As String = "ZoomPercent"

    ' To support logging
    Dim logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()

    Public Function GetZoomSettings() As Integer

        logger.Trace("STARTING GetZoomSetting. iReadStatus: " & iReadStatus.ToString)

        Try


            ' Once the key is found missing, the status becomes ValueNotFound, and later calls
            ' keep returning -1 without checking again until a write succeeds.
            If iReadStatus = eNumReadStatus.ValueNotRead Then

                logger.Trace("Value not read. Reading new value")
                Dim regKey As RegistryKey

                regKey = Registry.CurrentUser.OpenSubKey(REG_KEY_PATH, False)

                If regKey IsNot Nothing Then
                    ' If the key exists but has no ZoomPercent value, GetValue yields Nothing and
                    ' CInt turns it into 0, which is still recorded as ValueFound.
                    iZoom = CInt(regKey.GetValue(REG_KEY_NAME))
                    regKey.Close()
                    iReadStatus = eNumReadStatus.ValueFound
                Else
                    logger.Error("Registry key " & REG_KEY_PATH & " not found.")
                    iReadStatus = eNumReadStatus.ValueNotFound
                    iZoom = -1
                End If


            End If

        Catch ex As Exception
            logger.Error("Error while trying to read Zoom settings. Error: " & ex.ToString)
            Throw
        End Try

        logger.Trace("DONE with GetZoomSetting. Returing iZoom: " & iZoom.ToString())
        Return iZoom
    End Function

    Public Sub WriteZoomSettings(ByVal piZoomSetting As Integer)

        logger.Trace("STARTING WriteZoomSettings with piZoomSetting: " & piZoomSetting)

        ' Zero and negative percentages are refused with ArgumentOutOfRangeException, so this
        ' method never stores -1 or 0.
        If piZoomSetting > 0 Then
            Try
                Dim regKey As RegistryKey
                regKey = Registry.CurrentUser.OpenSubKey(REG_KEY_PATH, True)

                'If regKey is nothing, create one
                If IsNothing(regKey) Then
                    regKey = CreateRegistryNodeKey()
                End If

                If regKey IsNot Nothing Then
                    regKey.SetValue(REG_KEY_NAME, piZoomSetting)
                    regKey.Close()
                    iZoom = piZoomSetting
                    ' The cache and status change only after SetValue succeeds, so a write that
                    ' throws leaves the earlier cached state unchanged.
                    iReadStatus = eNumReadStatus.ValueFound
                Else
                    logger.Error("Registry key not found. Unable to create a key either")
                End If

            Catch ex As Exception
                logger.Error("Error while writing to registry. Error: " & ex.ToString)
                Throw
            End Try
        Else
            logger.Error("Invalid Zoom percentage. Throwing exception")
            Throw New ArgumentOutOfRangeException
        End If

        logger.Trace("DONE with WriteZoomSettings")
    End Sub

    Private Function CreateRegistryNodeKey() As RegistryKey
        logger.Trace("STARTING CreateRegistryNodeKey")

        Dim regKey As RegistryKey

        Try
            ' Create new registry key
            regKey = Registry.CurrentUser.CreateSubKey(REG_KEY_PATH)
            ' Seeds the new key with 0 so that the value exists, and WriteZoomSettings then
            ' overwrites it.
            regKey.SetValue(REG_KEY_NAME, 0)

            ' WriteZoomSettings sets ValueFound right after its own SetValue, so this reset has an
            ' effect only if that SetValue throws.
            iReadStatus = eNumReadStatus.ValueNotRead

            logger.Trace("Successfully created key and set value to 0. Reg key name: " & regKey.Name)
        Catch ex As Exception
            logger.Error("Error while creating registry key. Error: " & ex.ToString)
            Throw
        End Try

        logger.Trace("DONE with CreateRegistryNodeKey")

        Return regKey
    End Function

    'Enumeration that contains all the possible values of the 
    'read status variable
    Private Enum eNumReadStatus
        ValueFound = 1
        ValueNotFound = 2
        ValueNotRead = 3
    End Enum

End Class
