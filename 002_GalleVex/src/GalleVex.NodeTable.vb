Option Explicit On

Partial Public Class GalleVex
    Implements IDisposable

    'Comparar con GALLEVEX.H del firmware


    'SCAN

    '*******************
    '*** REGEN INSTRUCTION SET
    '*******************

    Private Sub ProductList_InstructionSupported(ByVal ucOpcode As Byte, ByVal ucKNET_Id As Byte, ByVal sArg As String, ByRef bInsSupported As Boolean, ByRef bInsFormatOk As Boolean)
        ' Both outputs start False. Sub-commands and model ids that no case lists leave them
        ' False. bInsFormatOk is only set where bInsSupported is also set.
        bInsSupported = False
        bInsFormatOk = False
        Select Case ucOpcode

            ' Supported for every model id. Only an empty argument is accepted.
            Case &H0 'PROD_MIFARE_VALUE_READ. To see if actually supported by node, read CAPS

                bInsSupported = True
                If sArg = "" Then 'No params
                    bInsFormatOk = True
                End If

            Case &H1 'PROD_MIFARE_VALUE_INCREMENT 

                bInsSupported = True
                If sArg = "FF" Then 'No params
                    bInsFormatOk = True
                End If

            Case &H2
                'NO force. En versiones anteriores si. 
                'El usuario debe capar caracteres

                bInsSupported = True
                If ChkHexString(sArg, 4) Then bInsFormatOk = True

            Case &H5
                'force comparar con caps, no es necesario
                'que el usuario haga nada más que lo que se le indica

                bInsSupported = True
                If ChkHexString(sArg, 8) Then bInsFormatOk = True

            Case &H4
                'force comparar con caps, no es necesario
                'que el usuario haga nada más que lo que se le indica

                bInsSupported = True
                If ChkHexString(sArg, 8) Then bInsFormatOk = True

            Case &H6
                'force comparar con caps, no es necesario
                'que el usuario haga nada más que lo que se le indica

                bInsSupported = True
                If ChkHexString(sArg, 2) Then bInsFormatOk = True

            Case &H8
                ' Supported only for model ids &HAE and &HA5, and only with an empty argument.
                If ucKNET_Id = &HAE Or ucKNET_Id = &HA5 Then
                    bInsSupported = True
                    If sArg = "" Then 'No params
                        bInsFormatOk = True
                    End If
                End If

            Case &H7
                bInsSupported = True
                ' Any even length of 2 or more is accepted, so whole bytes only.
                If Len(sArg) >= 2 Then
                    If Len(sArg) = 2 * (Len(sArg) \ 2) Then
                        If ChkHexString(sArg, Len(sArg)) Then
                            bInsFormatOk = True
                        End If
                    End If
                End If

            'CONFIG WRITE/READ

            Case &H10
                ' The first two characters of sArg pick the sub-command. The checked length for
                ' that sub-command includes these two characters. All lengths here count hex
                ' characters, two per byte.
                If ChkHexString(Mid$(sArg, 1, 2), 2) Then
                    Dim bySubWriteRead As Byte = CByte("&H" & Mid$(sArg, 1, 2))
                    Select Case bySubWriteRead
                        Case &H0 'Write request
                            'Depende del modelo y se debe especificar en caso de error con mensajes del layer de menor nivel
                            Select Case ucKNET_Id
                                Case &HA0, &HA4, &HA5, &HA6, &HAC, &HAE
                                    bInsSupported = True

                                    'No hay FORCE fijo pero tendrá un tope
                                    If Len(sArg) - 2 < 2002 Then
                                        bInsFormatOk = True

                                    End If


                            End Select

                    End Select

                End If

            Case &H11
                If ChkHexString(Mid$(sArg, 1, 2), 2) Then
                    Dim bySubWriteRead As Byte = CByte("&H" & Mid$(sArg, 1, 2))
                    Select Case bySubWriteRead
                        Case &H1 'COM. Port Speed
                            'Depende del modelo y se debe especificar en caso de error con mensajes del layer de menor nivel
                            Select Case ucKNET_Id
                                Case &HA0, &HA1, &HA2, &HA4, &HA6, &HAC, &HAE
                                    bInsSupported = True
                                    bInsFormatOk = True 'No hay FORCE fijo
                            End Select

                        Case &H5 'COM. Port Jumpers
                            'Depende del modelo y se debe especificar en caso de error con mensajes del layer de menor nivel
                            Select Case ucKNET_Id
                                Case &HA0, &HA4, &HA6, &HAC, &HAE
                                    bInsSupported = True
                                    bInsFormatOk = True 'No hay FORCE fijo

                            End Select

                        Case &H2 'Network IO Speed
                            'Depende del modelo y se debe especificar en caso de error con mensajes del layer de menor nivel
                            Select Case ucKNET_Id
                                Case &HA0, &HA2, &HA4, &HA5, &HA6, &HAC, &HAE
                                    bInsSupported = True
                                    bInsFormatOk = True 'No hay FORCE fijo
                            End Select

                        Case &H3 'Network IO Method
                            'Depende del modelo y se debe especificar en caso de error con mensajes del layer de menor nivel
                            Select Case ucKNET_Id
                                Case &HA0, &HA2, &HA4, &HA5, &HA6, &HAC, &HAE
                                    bInsSupported = True
                                    bInsFormatOk = True 'No hay FORCE fijo

                            End Select


                        Case &H6 'PROD_READ_NETWORK_INIT_FAST_SCAN_CLOCK_PERIOD
                            'Depende del modelo y se debe especificar en caso de error con mensajes del layer de menor nivel
                            Select Case ucKNET_Id
                                Case &HA0, &HA4, &HA5, &HA6, &HAC, &HAE
                                    bInsSupported = True
                                    bInsFormatOk = True 'No hay FORCE fijo

                            End Select

                        Case &H4 'PROD_READ_NETWORK_SLOW_SCAN_CLOCK_PERIOD
                            'Depende del modelo y se debe especificar en caso de error con mensajes del layer de menor nivel
                            Select Case ucKNET_Id
                                Case &HA0, &HA1, &HA2, &HA4, &HA5, &HA6, &HAC, &HAE
                                    bInsSupported = True
                                    bInsFormatOk = True 'No hay FORCE fijo

                            End Select

                    End Select

                End If

            Case &H12
                If ChkHexString(Mid$(sArg, 1, 2), 2) Then
                    Dim bySubWriteRead As Byte = CByte("&H" & Mid$(sArg, 1, 2))
                    Select Case bySubWriteRead
                        Case &H1 'PROD_WRITE_NETWORK_INIT_FAST_SCAN_CLOCK_PERIOD
                            'Depende del modelo y se debe especificar en caso de error con mensajes del layer de menor nivel
                            Select Case ucKNET_Id
                                Case &HA0, &HA1, &HA6, &HAC
                                    bInsSupported = True
                                    ' A fixed 16 characters including the sub-command, so 8 bytes
                                    ' in all.
                                    If ChkHexString(sArg, 16) Then bInsFormatOk = True

                            End Select

                        Case &H2 'PROD_WRITE_NETWORK_SLOW_SCAN_CLOCK_PERIOD
                            'Depende del modelo y se debe especificar en caso de error con mensajes del layer de menor nivel
                            Select Case ucKNET_Id
                                Case &HA0, &HA1, &HA6, &HAC
                                    bInsSupported = True
                                    bInsFormatOk = True 'No hay FORCE fijo

                            End Select

                    End Select

                End If

            Case &H13
                If ChkHexString(Mid$(sArg, 1, 2), 2) Then
                    Dim bySubWriteRead As Byte = CByte("&H" & Mid$(sArg, 1, 2))
                    Select Case bySubWriteRead

                        Case &H2 'PROD_CFG_WRITE_INTERFACE_PARAMETER
                            'Depende del modelo y se debe especificar en caso de error con mensajes del layer de menor nivel
                            Select Case ucKNET_Id
                                Case &HA4
                                    bInsSupported = True
                                    ' Three accepted sizes: 4, 46 or 84 characters, meaning 2, 23
                                    ' or 42 bytes including the sub-command.
                                    If ChkHexString(sArg, 4) Or ChkHexString(sArg, 46) Or ChkHexString(sArg, 84) Then
                                        bInsFormatOk = True

                                    End If
                            End Select

                        Case &H1 'PROD_CFG_WRITE_CHANNEL_POWER_OFF_ON_RESET
                            'Depende del modelo y se debe especificar en caso de error con mensajes del layer de menor nivel
                            Select Case ucKNET_Id
                                Case &HA4
                                    bInsSupported = True
                                    If ChkHexString(sArg, 2) Then bInsFormatOk = True

                            End Select

                        Case &H3 'PROD_WRITE_NETWORK_MASTER_RESET_PARAMETER
                            'Depende del modelo y se debe especificar en caso de error con mensajes del layer de menor nivel
                            Select Case ucKNET_Id
                                Case &HA4
                                    bInsSupported = True
                                    If ChkHexString(sArg, 4) Then bInsFormatOk = True

                            End Select


                    End Select

                End If

            Case &H14
                If ChkHexString(Mid$(sArg, 1, 2), 2) Then
                    Dim bySubWriteRead As Byte = CByte("&H" & Mid$(sArg, 1, 2))
                    Select Case bySubWriteRead

                        Case &H4 'Network IO Frame Level Io Checksum
                            'Depende del modelo y se debe especificar en caso de error con mensajes del layer de menor nivel
                            Select Case ucKNET_Id
                                Case &HA0, &HAC, &HAE
                                    bInsSupported = True
                                    bInsFormatOk = True 'No hay FORCE fijo

                            End Select


                        Case &H5 'Network IO Identifier
                            'OK desde la APL. La APL modifica el ID y borra las conexiones
                            Select Case ucKNET_Id
                                Case &HA4

                            End Select


                        Case &H6 'Network IO Frame Low Level Speed
                            'Depende del modelo y se debe especificar en caso de error con mensajes del layer de menor nivel
                            Select Case ucKNET_Id
                                Case &HA0, &HAC, &HAE
                                    bInsSupported = True
                                    bInsFormatOk = True 'No hay FORCE fijo

                            End Select


                        Case &H7 'Network IO Retry Timeout
                            'Depende del modelo y se debe especificar en caso de error con mensajes del layer de menor nivel
                            Select Case ucKNET_Id
                                Case &HA0, &HAC, &HAE
                                    bInsSupported = True
                                    bInsFormatOk = True 'No hay FORCE fijo

                            End Select


                        Case &H8 'Mider Comm. Iterative Attempts
                            'Depende del modelo y se debe especificar en caso de error con mensajes del layer de menor nivel
                            Select Case ucKNET_Id
                                Case &HA0, &HAC, &HAE
                                    bInsSupported = True
                                    ' Accepted as 8 or 18 characters: 4 or 9 bytes including the
                                    ' sub-command.
                                    If ChkHexString(sArg, 8) Or ChkHexString(sArg, 18) Then bInsFormatOk = True

                            End Select


                        Case &H9 'Mider Comm. Initial Echo Timeout
                            'Depende del modelo y se debe especificar en caso de error con mensajes del layer de menor nivel
                            Select Case ucKNET_Id
                                Case &HA0, &HAC, &HAE
                                    bInsSupported = True
                                    bInsFormatOk = True 'No hay FORCE fijo

                            End Select


                        Case &HA 'Network Identifier
                            'Depende del modelo y se debe especificar en caso de error con mensajes del layer de menor nivel
                            Select Case ucKNET_Id
                                Case &HA0, &HAC, &HAE
                                    bInsSupported = True
                                    If ChkHexString(sArg, 36) Then bInsFormatOk = True

                            End Select


                        Case &HB 'Network CheckSum. Not implemented in GRW amplifier
                            'Depende del modelo y se debe especificar en caso de error con mensajes del layer de menor nivel
                            Select Case ucKNET_Id
                                Case &HA0, &HAC, &HAE
                                    bInsSupported = True
                                    bInsFormatOk = True 'No hay FORCE fijo

                            End Select


                        Case &HC 'Network Date
                            'Depende del modelo y se debe especificar en caso de error con mensajes del layer de menor nivel
                            Select Case ucKNET_Id
                                Case &HA0, &HAC, &HAE
                                    bInsSupported = True
                                    bInsFormatOk = True 'No hay FORCE fijo

                            End Select


                        Case &HD 'Network Frame Timeout
                            'Depende del modelo y se debe especificar en caso de error con mensajes del layer de menor nivel
                            Select Case ucKNET_Id
                                Case &HA0, &HAC, &HAE
                                    bInsSupported = True
                                    If ChkHexString(sArg, 100) Then bInsFormatOk = True

                            End Select


                        Case &HE 'Network Last Message Broadcasted. Not implemented in GRW amplifier
                            'Depende del modelo y se debe especificar en caso de error con mensajes del layer de menor nivel
                            Select Case ucKNET_Id
                                Case &HA0, &HAC, &HAE
                                    bInsSupported = True
                                    bInsFormatOk = True 'No hay FORCE fijo

                            End Select


                        Case &HF 'Network KeyPad Timeout. Not implemented in GRW amplifier
                            'Depende del modelo y se debe especificar en caso de error con mensajes del layer de menor nivel
                            Select Case ucKNET_Id
                                Case &HA0, &HAC, &HAE
                                    bInsSupported = True
                                    bInsFormatOk = True 'No hay FORCE fijo

                            End Select


                        Case &H10 'Network Temperature. Not implemented in GRW amplifier
                            'Depende del modelo y se debe especificar en caso de error con mensajes del layer de menor nivel
                            Select Case ucKNET_Id
                                Case &HA0, &HAC, &HAE
                                    bInsSupported = True
                                    ' Reads the 8 characters from position 5, the four bytes after
                                    ' the first two bytes. The argument is accepted only when that
                                    ' value is zero or positive.
                                    If Hex8TwosComplementToSignedInt32(Mid(sArg, 5, 8)) >= 0 Then bInsFormatOk = True

                            End Select


                        Case &H11 'Network CPU Voltage. Not implemented in GRW amplifier
                            'Depende del modelo y se debe especificar en caso de error con mensajes del layer de menor nivel
                            Select Case ucKNET_Id
                                Case &HA0, &HAC, &HAE
                                    bInsSupported = True
                                    If Hex8TwosComplementToSignedInt32(Mid(sArg, 5, 8)) >= 0 Then bInsFormatOk = True

                            End Select


                        Case &H12 'Network Flash Checksum
                            'Depende del modelo y se debe especificar en caso de error con mensajes del layer de menor nivel
                            Select Case ucKNET_Id
                                Case &HA0, &HAC, &HAE
                                    bInsSupported = True
                                    bInsFormatOk = True 'No hay FORCE fijo

                            End Select


                        Case &H1 'PROD_CFG_WRITE_GROUP

                            Select Case ucKNET_Id
                                Case &HA0, &HAC, &HAE
                                    bInsSupported = True
                                    bInsFormatOk = True 'No hay FORCE fijo

                            End Select

                        Case &H2 'PROD_WRITE_NETWORK_SLAVE_RESET_PARAMETER
                            Select Case ucKNET_Id
                                Case &HA0, &HAC, &HAE
                                    bInsSupported = True
                                    If ChkHexString(sArg, 18) Then bInsFormatOk = True

                            End Select


                        Case &H3 'PROD_WRITE_NETWORK_CONNECTION_INIT_SCAN_CLOCK_PERIOD
                            Select Case ucKNET_Id
                                Case &HA0, &HAC, &HAE
                                    bInsSupported = True
                                    If ChkHexString(sArg, 16) Then bInsFormatOk = True

                            End Select


                    End Select

                End If

            Case &H17
                If ChkHexString(Mid$(sArg, 1, 2), 2) Then
                    Dim bySubWriteRead As Byte = CByte("&H" & Mid$(sArg, 1, 2))
                    Select Case bySubWriteRead

                        Case &H2, &H3 'Network IO Program Memory Image Block
                            Select Case ucKNET_Id
                                Case &HA0, &HA4, &HA5, &HA6, &HAC, &HAE
                                    bInsSupported = True
                                    ' 38 to 1838 characters, even count only: 19 to 919 bytes
                                    ' including the sub-command.
                                    If Len(sArg) >= 38 And Len(sArg) <= 1838 Then
                                        If 2 * (Len(sArg) \ 2) = Len(sArg) Then
                                            If ChkHexString(sArg, Len(sArg)) Then
                                                bInsFormatOk = True
                                            End If
                                        End If
                                    End If

                            End Select

                    End Select

                End If

            Case &H18
                If ChkHexString(Mid$(sArg, 1, 2), 2) Then
                    Dim bySubWriteRead As Byte = CByte("&H" & Mid$(sArg, 1, 2))
                    Select Case bySubWriteRead

                        Case &H2 'Flash Memory Cluster End
                            If ucKNET_Id = &HA2 Then
                                bInsSupported = True
                                ' Only model id &HA2 is supported, and sArg must be exactly the
                                ' sub-command plus one byte.
                                If Len(sArg) = 4 Then
                                    bInsFormatOk = True
                                End If
                            End If

                    End Select

                End If

            Case &H19 'Write Production Electrovalves Force state
                If ChkHexString(Mid$(sArg, 1, 2), 2) Then
                    Dim bySubWriteRead As Byte = CByte("&H" & Mid$(sArg, 1, 2))
                    Select Case bySubWriteRead

                        Case &H2 '
                            Select Case ucKNET_Id
                                Case &HA0, &HA4, &HA5, &HA6, &HAC

                                    bInsSupported = True

                                    ' More than 4 and at most 1804 characters, even count only: 3
                                    ' to 902 bytes including the sub-command.
                                    If Len(sArg) > 4 And Len(sArg) <= 1804 Then
                                        If 2 * (Len(sArg) \ 2) = Len(sArg) Then
                                            If ChkHexString(sArg, Len(sArg)) Then
                                                bInsFormatOk = True
                                            End If
                                        End If
                                    End If

                            End Select

                    End Select

                End If

            Case &H1B 'Write Production Outputs Force state
                If ChkHexString(Mid$(sArg, 1, 2), 2) Then
                    Dim bySubWriteRead As Byte = CByte("&H" & Mid$(sArg, 1, 2))
                    Select Case bySubWriteRead

                        Case &H2, &H3 'Write Production Unconditional Outputs Force state
                            Select Case ucKNET_Id
                                Case &HA5

                                    bInsSupported = True

                                    If Len(sArg) > 4 And Len(sArg) <= 1804 Then
                                        If 2 * (Len(sArg) \ 2) = Len(sArg) Then
                                            If ChkHexString(sArg, Len(sArg)) Then
                                                bInsFormatOk = True
                                            End If
                                        End If
                                    End If

                            End Select

                    End Select

                End If

            Case &H1D 'Write HMI Global Settings
                If ChkHexString(Mid$(sArg, 1, 2), 2) Then
                    Dim bySubWriteRead As Byte = CByte("&H" & Mid$(sArg, 1, 2))
                    Select Case bySubWriteRead


                        Case &H10, &H15, &H20, &H21, &H22, &H23 'Write HMI Global Settings
                            Select Case ucKNET_Id
                                Case &HAC

                                    bInsSupported = True
                                    bInsFormatOk = True 'No hay FORCE

                            End Select

                        Case &H11, &H12, &H13, &H14 'Read HMI Global Settings
                            Select Case ucKNET_Id
                                Case &HAC

                                    bInsSupported = True
                                    ' Read sub-commands must be exactly 6 characters: the
                                    ' sub-command plus two bytes.
                                    If ChkHexString(sArg, 6) Then
                                        bInsFormatOk = True

                                    End If

                            End Select

                    End Select

                End If


        End Select


    End Sub

    Private Function bSeekNodeConnected(ByVal uiAddress As UInt32, ByVal ucRange As Byte, ByVal sEUI64 As String, ByRef uiNodeIdx As Int32) As Boolean

        Dim idx As Integer

        'slot addressing by scan
        idx = 0
        Do
            ' All four of connected, address, range and EUI64 must match. On success uiNodeIdx is
            ' the lowest such slot. On failure uiNodeIdx is left unchanged.
            If m_NodeArray(idx).bConnected And m_NodeArray(idx).uiAddress = uiAddress And m_NodeArray(idx).ucRange = ucRange And m_NodeArray(idx).sEUI64 = sEUI64 Then
                uiNodeIdx = idx
                Return True
            End If
            idx += 1
        Loop While idx <= PROD_NODE_ARRAY_SIZE - 1

        Return False

    End Function

    Private Function bSeekFirstNodeConnectedByAddress(ByVal uiAddress As UInt32, ByRef uiNodeIdx As Int32) As Boolean

        Dim idx As Integer

        'slot addressing by scan
        idx = 0
        Do
            ' Returns the lowest connected slot with this address, even when a conflict means
            ' several share it.
            If m_NodeArray(idx).bConnected And m_NodeArray(idx).uiAddress = uiAddress Then
                uiNodeIdx = idx
                Return True
            End If
            idx += 1
        Loop While idx <= PROD_NODE_ARRAY_SIZE - 1

        Return False

    End Function

    Private Function bSeekFirstNodeConnectedByEUI64(ByVal sEUI64 As String, ByRef uiNodeIdx As Int32) As Boolean

        Dim idx As Integer
        idx = 0
        Do
            If m_NodeArray(idx).bConnected And m_NodeArray(idx).sEUI64 = sEUI64 Then
                uiNodeIdx = idx
                Return True
            End If
            idx += 1
        Loop While idx <= PROD_NODE_ARRAY_SIZE - 1

        Return False

    End Function

    Private Function bSeekNodeEmpty(ByRef uiNodeIdx As Int32) As Boolean

        Dim idx As Integer
        idx = 0
        Do
            ' The lowest slot that is not connected. It may still hold the old node's fields.
            If Not (m_NodeArray(idx).bConnected) Then
                uiNodeIdx = idx
                Return True
            End If
            idx += 1
        Loop While idx <= PROD_NODE_ARRAY_SIZE - 1

        Return False

    End Function

    Private Function bSeekSingleAddressInstances(ByVal uiAddress As UInt32, ByRef uiNodeIdx As Int32) As Boolean
        Dim idx As Integer
        Dim iNodeInstances As Integer

        iNodeInstances = 0
        idx = 0

        Do
            If (m_NodeArray(idx).bConnected And m_NodeArray(idx).uiAddress = uiAddress) Then
                iNodeInstances = iNodeInstances + 1
                uiNodeIdx = idx
            End If

            idx += 1
        Loop While idx <= PROD_NODE_ARRAY_SIZE - 1

        ' Returns False both when there is no match and when there are several. uiNodeIdx then
        ' holds the last matching slot, or is untouched when there is none, so use it only when
        ' this returns True.
        If iNodeInstances = 1 Then
            Return True
        Else
            Return False
        End If

    End Function

    Private Function bSeekSingleEUI64Instances(ByVal sEUI64 As String, ByRef uiNodeIdx As Int32) As Boolean
        Dim idx As Integer
        Dim iNodeInstances As Integer

        iNodeInstances = 0
        idx = 0

        Do
            If (m_NodeArray(idx).bConnected And m_NodeArray(idx).sEUI64 = sEUI64) Then
                iNodeInstances = iNodeInstances + 1
                uiNodeIdx = idx
            End If

            idx += 1
        Loop While idx <= PROD_NODE_ARRAY_SIZE - 1

        ' Same rule as for addresses: True only for exactly one connected node with this EUI64,
        ' and uiNodeIdx is the last match.
        If iNodeInstances = 1 Then
            Return True
        Else
            Return False
        End If

    End Function

    Private Function bSeekNodeConnectedAndBusyByFrame(ByVal uiFrameNumber As UInt32, ByRef uiNodeIdx As Int32) As Boolean

        Dim idx As Integer

        idx = 0
        Do
            ' Matches a node that is connected, not in PROD_EXE_NO, and tagged with this frame
            ' number. The lowest such slot wins.
            If m_NodeArray(idx).bConnected And
                Not (m_NodeArray(idx).ucExeEstat = ProductList.PRODUCT_Busy_Estat.PROD_EXE_NO) And
                m_NodeArray(idx).uiFrameNumber = uiFrameNumber Then
                uiNodeIdx = idx
                Return True
            End If
            idx += 1
        Loop While idx <= PROD_NODE_ARRAY_SIZE - 1

        Return False

    End Function
    Private Function bAreThereEUI64Conflicts() As Boolean

        Dim bAreThereConflicts As Boolean
        Dim idx As Integer

        bAreThereConflicts = False

        idx = 0
        Do
            If m_NodeArray(idx).bConnected And
                m_NodeArray(idx).bIsEUI64Conflict Then
                bAreThereConflicts = True
                ' Stops at the first connected slot with the flag set. A flag on a disconnected
                ' slot is ignored.
                Exit Do
            End If
            idx += 1
        Loop While idx <= PROD_NODE_ARRAY_SIZE - 1

        Return bAreThereConflicts

    End Function

    Private Function bAreThereAddressConflicts() As Boolean

        Dim bAreThereConflicts As Boolean
        Dim idx As Integer

        bAreThereConflicts = False

        idx = 0
        Do
            If m_NodeArray(idx).bConnected And
                m_NodeArray(idx).bIsAddressConflict Then
                bAreThereConflicts = True
                Exit Do
            End If
            idx += 1
        Loop While idx <= PROD_NODE_ARRAY_SIZE - 1

        Return bAreThereConflicts

    End Function

    Private Function bAreThereBusyNodes() As Boolean

        Dim bBusyNodesFound As Boolean
        Dim idx As Integer

        bBusyNodesFound = False

        idx = 0
        Do
            If m_NodeArray(idx).bConnected And
                Not (m_NodeArray(idx).ucExeEstat = ProductList.PRODUCT_Busy_Estat.PROD_EXE_NO) Then
                bBusyNodesFound = True
                Exit Do
            End If
            idx += 1
        Loop While idx <= PROD_NODE_ARRAY_SIZE - 1

        Return bBusyNodesFound

    End Function

    Private Function bGetNodeIdxOfFirstAddressConflictOccurrence(ByRef uiNodeIdx As Int32) As Boolean

        Dim bAreThereConflicts As Boolean
        Dim idx As Integer

        bAreThereConflicts = False

        idx = 0
        Do

            If m_NodeArray(idx).bConnected And
                m_NodeArray(idx).bIsAddressConflict Then
                bAreThereConflicts = True
                uiNodeIdx = idx
                Exit Do
            End If
            idx += 1
        Loop While idx <= PROD_NODE_ARRAY_SIZE - 1


        Return bAreThereConflicts
    End Function

    Private Function bGetLowestFreeAddress(ByRef uiFreeAddress As UInt32) As Boolean

        Dim bIsUsedAddress(PROD_SCAN_UPPER_ADDRESS_MAX) As Boolean

        Dim idx As Integer

        Dim bFounded As Boolean

        'clear
        For idx = 1 To PROD_SCAN_UPPER_ADDRESS_MAX
            bIsUsedAddress(idx) = False
        Next

        'Seek by connected nodes
        For idx = 0 To PROD_NODE_ARRAY_SIZE - 1
            If m_NodeArray(idx).bConnected Then
                ' A connected node's address is used directly as an index. An address above 1022
                ' throws IndexOutOfRangeException. Address 0 marks slot 0, which the search below
                ' never reads.
                bIsUsedAddress(m_NodeArray(idx).uiAddress) = True
            End If
        Next

        'Seek free
        bFounded = False
        ' The search starts at 1, so 0 is never returned as a free address. It returns False only
        ' when every address from 1 to 1022 is taken by a connected node.
        For idx = 1 To PROD_SCAN_UPPER_ADDRESS_MAX
            If Not bIsUsedAddress(idx) Then
                uiFreeAddress = CType(idx, UInt32)
                bFounded = True
                Exit For
            End If
        Next

        Return bFounded

    End Function

    Private Function bGetHighestUsedAddress(ByRef uiUsedAddress As UInt32) As Boolean

        Dim bIsUsedAddress(PROD_SCAN_UPPER_ADDRESS_MAX) As Boolean

        Dim idx As Integer

        Dim bFounded As Boolean

        'clear
        For idx = 1 To PROD_SCAN_UPPER_ADDRESS_MAX
            bIsUsedAddress(idx) = False
        Next

        'Seek by connected nodes
        For idx = 0 To PROD_NODE_ARRAY_SIZE - 1
            If m_NodeArray(idx).bConnected Then
                bIsUsedAddress(m_NodeArray(idx).uiAddress) = True
            End If
        Next

        'Seek used
        bFounded = False
        ' Walks down from 1022 and stops at 1, so a node at address 0 alone gives False.
        For idx = PROD_SCAN_UPPER_ADDRESS_MAX To 1 Step -1
            If bIsUsedAddress(idx) Then
                uiUsedAddress = CType(idx, UInt32)
                bFounded = True
                Exit For
            End If
        Next

        Return bFounded

    End Function

    Private Sub GenerateNewFrameNumber()
        If m_uiFrameNumber < UInt32.MaxValue Then
            m_uiFrameNumber += 1
        Else
            ' After UInt32.MaxValue the counter wraps to 1, not 0. The field starts at 0, so 0 is
            ' never issued as a frame number.
            m_uiFrameNumber = 1
        End If
    End Sub


    'NIVEL INICIAL
    Private Sub NetworkScan_Initiate()

        ' Latency is set to high before the slots are cleared. A setup that follows uses the
        ' address-range-based broadcast period until NetworkScan_SetLatency lowers it.
        m_ScanHandler.bLatencyHigh = True

        NetworkScan_ClearConnections()

    End Sub

    Private Sub NetworkScan_ClearConnections()

        Dim idx As Integer

        idx = 0
        Do

            ' Only the connected flag is cleared. Address, EUI64, conflict and execution fields
            ' stay, and every search ignores them because each one tests bConnected first.
            m_NodeArray(idx).bConnected = False

            idx += 1
        Loop While idx <= PROD_NODE_ARRAY_SIZE - 1

    End Sub

    Private Sub NetworkScan_SetLatency(ByVal bLatencyHigh As Boolean)
        m_ScanHandler.bLatencyHigh = bLatencyHigh
    End Sub

    Private Sub NetworkScan_InitFastScan()

        m_ScanHandler.bFastScanCycleCounter = 0

        m_ScanHandler.bFastScanCompletedEventRaised = False
        m_ScanHandler.bStopFastScan = False

        ' Sets a 5 ms fast period, which is under 100 ms, so this always starts a broadcast scan.
        ' It also sets a 500 ms slow period, the full 1022 address range and a keep-alive factor
        ' of 2. The stop and completion flags must be reset before this call.
        NetworkScan_SetUp(True, 5, 500, PROD_SCAN_UPPER_ADDRESS_MAX, 2)
    End Sub

    Private Sub NetworkScan_StopFastScan()
        m_ScanHandler.bStopFastScan = True
    End Sub

    Private Sub NetworkScan_SetUp(ByVal bDoFast As Boolean, ByVal uiFastScanClockPeriod_ms As UInt32, ByVal uiSlowScanClockPeriod_ms As UInt32, ByVal uiUpperAddress As UInt32, ByVal ucKeepAliveFactor As Byte)

        Dim uiUserScanClockPeriod_ms As UInt32

        ' The user values are stored before the period is picked. NetworkScan_DoAddressAutoRange
        ' reads them back to rebuild the scan with only the upper address changed.
        m_ScanHandler.uiUserCFG_FastScanClockPeriod_ms = uiFastScanClockPeriod_ms
        m_ScanHandler.uiUserCFG_SlowScanClockPeriod_ms = uiSlowScanClockPeriod_ms
        m_ScanHandler.uiUserCFG_UpperAddress = uiUpperAddress
        m_ScanHandler.ucUserCFG_KeepAliveFactor = ucKeepAliveFactor

        'TIMER y SCAN METHOD
        If bDoFast Then

            uiUserScanClockPeriod_ms = m_ScanHandler.uiUserCFG_FastScanClockPeriod_ms

        Else

            uiUserScanClockPeriod_ms = m_ScanHandler.uiUserCFG_SlowScanClockPeriod_ms

        End If

        ' A period of 100 ms or more polls address by address. Shorter periods switch to broadcast
        ' scanning, whatever the upper address.
        If uiUserScanClockPeriod_ms >= 100 Then

            m_ScanHandler.bDoBroadcastScan = False 'seek by address
            m_ScanHandler.uiScanCurrentAddress = UInt32.MinValue 'new round for address

            ' Converts milliseconds to tenths of a second with integer division. For example, 500
            ' ms gives 5 and 250 ms gives 2, so the remainder is dropped.
            m_ScanHandler.uiInterLocalizeTime_ds = CType(uiUserScanClockPeriod_ms \ 100, UInt32)
            ' The round covers addresses 0 to the upper address at one clock period each, plus a
            ' fixed 3000 ms. For example, a slow period of 500 ms with upper address 1022 gives
            ' 3000 + 1023 * 500 = 514500 ms. With upper address 17 it gives 3000 + 18 * 500 =
            ' 12000 ms.
            m_ScanHandler.uiScanPeriod_ms = 3000 + (m_ScanHandler.uiUserCFG_UpperAddress + 1) * uiUserScanClockPeriod_ms
            m_ScanHandler.uiScanTimer_ds = 1

        Else

            If m_ScanHandler.bLatencyHigh Then

                m_ScanHandler.bDoBroadcastScan = True
                m_ScanHandler.uiInterDemuxTime_ms = uiUserScanClockPeriod_ms
                ' In high latency the broadcast round still grows with the address range. For
                ' example, the fast scan's 5 ms with upper address 1022 gives 3000 + 1023 * 5 =
                ' 8115 ms.
                m_ScanHandler.uiScanPeriod_ms = 3000 + (m_ScanHandler.uiUserCFG_UpperAddress + 1) * uiUserScanClockPeriod_ms
                m_ScanHandler.uiScanTimer_ds = 1

            Else

                m_ScanHandler.bDoBroadcastScan = True
                m_ScanHandler.uiInterDemuxTime_ms = uiUserScanClockPeriod_ms
                ' In low latency the round is a fixed 1000 ms, whatever the upper address or clock
                ' period.
                m_ScanHandler.uiScanPeriod_ms = 1000
                m_ScanHandler.uiScanTimer_ds = 1

            End If

        End If

        m_ScanHandler.uiScanSuspendTimer_ds = UInt32.MinValue

        m_ScanHandler.uiKeepAliveExceptionTimer_ds = 0 'NO FORCE A NADIE AL EVENTO DE EXCEPCIÓN KAT
        ' The keep-alive exception timer is zeroed before the reload, so no node is pushed into
        ' the keep-alive exception event right after a new setup.
        NetworkScan_ReloadAllKeepAliveTimers()

    End Sub

    Private Sub NetworkScan_DisconnectNode(ByVal uiNodeIdx As Integer)

        ' The flag is cleared before the conflict counts below, so this node is no longer counted
        ' among the instances of its address or EUI64. The disconnect event is raised first, while
        ' the node's address, range, id and EUI64 still hold their old values.
        m_NodeArray(uiNodeIdx).bConnected = False
        RaiseEvent_NodeDisconnected(m_NodeArray(uiNodeIdx).uiAddress, m_NodeArray(uiNodeIdx).ucRange, m_NodeArray(uiNodeIdx).ucKNet_Id, m_NodeArray(uiNodeIdx).sEUI64)

        Dim uiNodeIdxLastMatchAddress As Int32
        Dim uiNodeIdxLastMatchEUI64 As Int32

        'CONFLICT SHALL BE LIFTED WHEN ONLY ONE INSTANCE FOR THE SPECIFIC ADDRESS IS PRESENT
        If m_NodeArray(uiNodeIdx).bIsAddressConflict Then
            ' Succeeds only when exactly one connected node still has this address. That survivor
            ' has its flag cleared and the solved event is raised for it. With two or more left,
            ' the conflict stays and no event is raised. The departing node keeps its own conflict
            ' flags, but every conflict check also tests bConnected, so a disconnected slot is
            ' never reported.
            If bSeekSingleAddressInstances(m_NodeArray(uiNodeIdx).uiAddress, uiNodeIdxLastMatchAddress) Then
                m_NodeArray(uiNodeIdxLastMatchAddress).bIsAddressConflict = False
                RaiseEvent_AddressConflictSolved(m_NodeArray(uiNodeIdxLastMatchAddress).uiAddress)
            End If
        End If

        'CONFLICT SHALL BE LIFTED WHEN ONLY ONE INSTANCE FOR THE SPECIFIC EUI64 IS PRESENT
        If m_NodeArray(uiNodeIdx).bIsEUI64Conflict Then
            If bSeekSingleEUI64Instances(m_NodeArray(uiNodeIdx).sEUI64, uiNodeIdxLastMatchEUI64) Then
                m_NodeArray(uiNodeIdxLastMatchEUI64).bIsEUI64Conflict = False
                RaiseEvent_EUI64ConflictSolved(m_NodeArray(uiNodeIdxLastMatchEUI64).sEUI64)
            End If
        End If

    End Sub

    Private Sub NetworkScan_DoAddressAutoRange()

        Dim uiFixAddress As UInt32
        Dim uiNewUpperAddress As UInt32
        uiNewUpperAddress = 1

        If bGetHighestUsedAddress(uiFixAddress) Then
            ' The upper address never drops below 1. With no connected node, or only a node at
            ' address 0, the scan still covers addresses 0 and 1. For example, nodes at 3 and 17
            ' give 17.
            If uiFixAddress > uiNewUpperAddress Then 'At least one node (0=Free)
                uiNewUpperAddress = uiFixAddress
            End If
        End If

        ' Always rebuilds as a slow scan (bDoFast False), keeping the stored periods and
        ' keep-alive factor. Through NetworkScan_SetUp this also resets the scan and keep-alive
        ' timers.
        NetworkScan_SetUp(False, m_ScanHandler.uiUserCFG_FastScanClockPeriod_ms, m_ScanHandler.uiUserCFG_SlowScanClockPeriod_ms, uiNewUpperAddress, m_ScanHandler.ucUserCFG_KeepAliveFactor)

    End Sub

End Class
