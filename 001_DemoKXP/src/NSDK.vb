' Wraps the NBioBSP SDK for fingerprint capture, template conversion and a one-to-many search
' database. A single NBioAPI instance is shared by the NSearch engine, the index search object and
' the Export converter. The constructor starts the search engine, which the load, save, add,
' remove, clear, count and identify calls then use. Capture methods open the device, enroll or
' capture, and close it again before returning. NSDK_AddBio chains hex-to-FIR conversion, an
' identify check for an existing match and AddFIR. Errors are shown in message boxes and also
' reported as small numeric codes.
Imports System.Windows.Forms
Imports NITGEN.SDK.NBioBSP

Public Class NSDK

    ''' <summary>
    ''' The NSearch, IndexSearch and Export objects below are built from this instance, so it must
    ''' be created first, and field initializers run in declaration order.
    ''' </summary>
    Dim m_BioAPI As New NBioAPI
    Dim objNSearch As New NBioAPI.NSearch(m_BioAPI)

    Dim m_indexSearch As New NBioAPI.IndexSearch(m_BioAPI)

    Dim m_Export As New NBioAPI.Export(m_BioAPI)

    ''' <summary>
    ''' InitEngine must succeed before any NSearch call. On failure the error is shown and the
    ''' object is still returned, so later database calls report their own SDK errors.
    ''' </summary>
    Public Sub New()
        Dim ret As UInteger

        ret = objNSearch.InitEngine()

        If (ret <> 0) Then
            MessageBox.Show(NBioAPI.Error.GetErrorDescription(ret) & " [" & ret.ToString() & "]", "Error!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

    End Sub
    ''' <summary>
    ''' GetAttributes throws when a file is missing, so both DLLs must exist at the fixed System32
    ''' paths. Any exception gives False.
    ''' </summary>
    Public Function NSDK_IsSDKInstalled() As Boolean '* Si esta instalado el SDK
        Try
            Dim attr As System.IO.FileAttributes
            attr = System.IO.File.GetAttributes("C:\Windows\System32\NBioBSP.dll")
            attr = System.IO.File.GetAttributes("C:\Windows\System32\NSearch.dll")
            Return True
        Catch e As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Returns 0 when the SDK reports success, and otherwise shows the SDK error text and returns
    ''' 1. NSDK_SaveDB, NSDK_DelUser and NSDK_DelAll use the same codes.
    ''' </summary>
    Public Function NSDK_LoadDB(ByRef szFileName As String) As Byte '* Carga base de datos
        Dim iRet As UInteger = 0
        NSDK_LoadDB = 0
        iRet = objNSearch.LoadDBFromFile(szFileName)
        If (iRet <> 0) Then
            MsgBox(NBioAPI.Error.GetErrorDescription(iRet).ToString, MsgBoxStyle.OkOnly, "Error")
            NSDK_LoadDB = 1
        End If
    End Function
    Public Function NSDK_SaveDB(ByRef szFileName As String) As Byte '* Guarda base de datos
        Dim iRet As String
        NSDK_SaveDB = 0
        iRet = objNSearch.SaveDBToFile(szFileName)
        If (iRet <> 0) Then
            MsgBox(NBioAPI.Error.GetErrorDescription(iRet).ToString, MsgBoxStyle.OkOnly, "Error")
            NSDK_SaveDB = 1
        End If
    End Function
    ''' <summary>
    ''' Returns 0 on success or 1 when the SDK add fails. The Short ID is turned into UInt32 through
    ''' its decimal text, so a negative ID makes Convert.ToUInt32 throw an OverflowException.
    ''' </summary>
    Public Function NSDK_AddFIR(ByRef sUserFIR As NBioAPI.Type.HFIR, ByRef iUserID As Short) As Byte '* Adiciona huella
        Dim ret As UInteger
        Dim sUser As String = ""
        NSDK_AddFIR = 0

        Dim iUserID2 As UInteger
        Dim iUserIDInt As Int32 = iUserID
        iUserID2 = Convert.ToUInt32(iUserIDInt.ToString, 10)
        sUser = NDSK_IdentifyUser(sUserFIR, 5)
        sUser = ""
        If sUser = "" Then

            Dim byErrState As UInteger = 0
            Dim FPInfo() As NBioAPI.NSearch.FP_INFO = Nothing
            byErrState = objNSearch.AddFIR(sUserFIR, iUserID2, FPInfo)
            If (byErrState <> 0) Then
                MsgBox(NBioAPI.Error.GetErrorDescription(byErrState).ToString, MsgBoxStyle.OkOnly, "Error")
                NSDK_AddFIR = 1
            End If

        Else
            NSDK_AddFIR = 2
            MsgBox("Error: FP not registered!!", MsgBoxStyle.Critical, "AddFIR")

        End If
    End Function
    ''' <summary>
    ''' On Error Resume Next hides runtime exceptions, so only a nonzero code from RemoveUser makes
    ''' this return 1.
    ''' </summary>
    Public Function NSDK_DelUser(ByRef iUserID As Short) As Byte '* Elimna un usuario
        On Error Resume Next
        Dim ret As UInteger
        NSDK_DelUser = 0
        Dim id As UInteger = CUInt(iUserID)
        ret = objNSearch.RemoveUser(id)
        If (ret <> 0) Then
            MsgBox(NBioAPI.Error.GetErrorDescription(ret).ToString, MsgBoxStyle.Critical, "DelUser")
            NSDK_DelUser = 1
        End If
    End Function
    Public Function NSDK_DelAll() As Byte '* Elimina todos los usuarios de la base de datos
        Dim ret As UInteger
        NSDK_DelAll = 0
        ret = objNSearch.ClearDB()
        If (ret <> 0) Then
            MsgBox(NBioAPI.Error.GetErrorDescription(ret).ToString, MsgBoxStyle.Critical, "Del All")
            NSDK_DelAll = 1
        End If

    End Function

    ''' <summary>
    ''' GetDataCount fills ucpCount by reference, and the count is narrowed to Short on return.
    ''' </summary>
    Public Function NSDK_GetNumDB() As Short
        Dim ucpCount As UInteger
        objNSearch.GetDataCount(ucpCount)
        NSDK_GetNumDB = ucpCount
    End Function

    ''' <summary>
    ''' Returns the matched user ID as text, or an empty string when IdentifyData returns nonzero,
    ''' which callers treat as no match.
    ''' </summary>
    Public Function NDSK_IdentifyUser(ByRef sUserFIR As NBioAPI.Type.HFIR, ByRef iSecurity As Object) As String
        NDSK_IdentifyUser = ""
        Dim ret As UInteger
        Dim FPInfo As NBioAPI.NSearch.FP_INFO = New NBioAPI.NSearch.FP_INFO()

        ' iSecurity es el Grado de Seguridad
        ret = objNSearch.IdentifyData(sUserFIR, iSecurity, FPInfo)

        If (ret <> 0) Then

        Else
            NDSK_IdentifyUser = FPInfo.ID.ToString
        End If
    End Function
    ''' <summary>
    ''' Turns one or two hex template strings into an HFIR. It returns 0 on success, 1 when the
    ''' lengths differ or are not supported, and 2 when the SDK import fails.
    ''' </summary>
    Public Function NDSK_FIM2NSearchFP(ByRef sUserFP1 As String, ByRef sUserFP2 As String, ByRef sUserFIR As NBioAPI.Type.HFIR) As Byte
        Dim i As Short
        Dim abyData1() As Byte
        Dim abyData2() As Byte
        Dim TextFIR As New NBioAPI.Type.FIR_TEXTENCODE
        Dim pDBFP As Object
        Dim pDBFP2 As Object
        Dim ret As UInteger
        Dim MinconvFormat As NBioAPI.Type.MINCONV_DATA_TYPE
        Dim FingerDataLen As UInteger
        Dim bAddFP As Boolean
        Dim Register As Integer
        Dim iFormat As Integer


        NDSK_FIM2NSearchFP = 0

        If sUserFP2 <> "" Then
            If Len(sUserFP1) <> Len(sUserFP2) Then
                NDSK_FIM2NSearchFP = 1
            End If
        End If


        If NDSK_FIM2NSearchFP = 0 Then
            ' The length is counted in hex characters, so 800 characters are 400 bytes and 808 are
            ' 404, matching the raw template sizes of the two supported formats.
            Select Case Len(sUserFP1)
                Case 800
                    iFormat = 5
                    FingerDataLen = 400
                    MinconvFormat = 5
                Case 808
                    iFormat = 7
                    FingerDataLen = 404
                    MinconvFormat = 7
                Case Else
                    NDSK_FIM2NSearchFP = 1
            End Select

        End If

        If NDSK_FIM2NSearchFP = 0 Then
            'Template 1
            ReDim abyData1(CInt(Len(sUserFP1) / 2 - 1))
            ' Byte i comes from the hex pair at character i*2+1, so "0AFF" gives 10 and 255.
            For i = 0 To Len(sUserFP1) / 2 - 1
                abyData1(i) = Val("&H" & Mid(sUserFP1, i * 2 + 1, 2))
            Next
            pDBFP = abyData1

            'Template 2
            ReDim abyData2(CInt(Len(sUserFP1) / 2 - 1))
            ' When sUserFP2 is empty, the upper bound is -1 and the loop does not run, leaving
            ' abyData2 zero-filled.
            For i = 0 To Len(sUserFP2) / 2 - 1
                abyData2(i) = Val("&H" & Mid(sUserFP2, i * 2 + 1, 2))
            Next
            pDBFP2 = abyData2


            bAddFP = True
            Register = 0
            ' With a second template present the FIR is built from abyData2, and otherwise from
            ' abyData1.
            If sUserFP2 <> "" Then
                Dim NBFP As NBioAPI.Type.HFIR = Nothing
                ret = m_Export.FDxToNBioBSPEx(pDBFP2, FingerDataLen, MinconvFormat, 2, NBFP)
                sUserFIR = NBFP
            Else
                Dim NBFP As NBioAPI.Type.HFIR = Nothing
                ret = m_Export.FDxToNBioBSPEx(pDBFP, FingerDataLen, MinconvFormat, 2, NBFP)
                m_BioAPI.GetTextFIRFromHandle(NBFP, TextFIR, True)
                sUserFIR = NBFP
            End If

            If (ret <> 0) Then
                MsgBox("Import Function Failed ! - " + NBioAPI.Error.GetErrorDescription(ret).ToString & " [" & ret.ToString & "]", MsgBoxStyle.Critical, "BioMaxFP2NSearchFP")
                NDSK_FIM2NSearchFP = 2
            Else

            End If
        End If
    End Function
    ''' <summary>
    ''' Enrolls through the SDK's own capture flow. It returns the enrolled handle, or Nothing with
    ''' no message when Enroll fails, and closes the device on both paths.
    ''' </summary>
    Public Function NSDK_GetUserFIR() As NBioAPI.Type.HFIR '* Da la huella para enviar a la matrix (sin usar la funcion huella GetFinger)   

        NSDK_GetUserFIR = Nothing
        m_BioAPI.OpenDevice(NBioAPI.Type.DEVICE_ID.AUTO)

        Dim m_FIR As New NBioAPI.Type.HFIR
        Dim ret As UInteger
        ret = m_BioAPI.Enroll(m_FIR, Nothing)

        If (ret <> 0) Then
            m_BioAPI.CloseDevice(255)
        Else
            m_BioAPI.CloseDevice(255)
            NSDK_GetUserFIR = m_FIR
        End If

    End Function
    ''' <summary>
    ''' Takes a single capture and returns its handle, or Nothing after showing the SDK error.
    ''' </summary>
    Public Function NDSK_GetHuella() As NBioAPI.Type.HFIR '* Obtiene la huella con el openDevice, Close y Capture
        Dim m_CaptureFIR As NBioAPI.Type.HFIR

        NDSK_GetHuella = Nothing
        m_BioAPI.OpenDevice(NBioAPI.Type.DEVICE_ID.AUTO)

        Dim ret As UInteger
        Dim TextFir As New NBioAPI.Type.FIR_TEXTENCODE

        m_CaptureFIR = Nothing

        ret = m_BioAPI.Capture(m_CaptureFIR)

        If (ret <> 0) Then
            m_BioAPI.CloseDevice(255)
            MessageBox.Show(NBioAPI.Error.GetErrorDescription(ret) & " [" & ret.ToString() & "]", "Error!", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            NDSK_GetHuella = m_CaptureFIR '*Guarda en el HFIR (Retorna la huella para las diferentes funciones HFIR
            m_BioAPI.CloseDevice(255)
        End If


    End Function
    ''' <summary>
    ''' Captures one sample and exports it in format 7. It fills sHuella with 808 hex characters,
    ''' the length NDSK_FIM2NSearchFP accepts as its 404-byte case.
    ''' </summary>
    Public Function NDSK_GetHuella(ByRef sHuella As String) As Byte '* Obtiene la huella con el openDevice, Close y Capture (Manda el dedo derecho)
        Dim sQuality As String = ""
        Dim iFingerID As Integer
        Dim m_hNewFIR As NBioAPI.Type.HFIR = Nothing
        Dim TextFir As NBioAPI.Type.FIR_TEXTENCODE = Nothing
        Dim Huella As String = ""
        Dim ExportData As NBioAPI.Export.EXPORT_DATA = Nothing
        NDSK_GetHuella = 0
        sHuella = ""

        Dim pDBFP As Object
        Dim abyDBFP() As Byte
        Dim i As Integer

        Dim m_hOutFIRSample As NBioAPI.Type.HFIR
        m_hOutFIRSample = Nothing
        Dim ret As UInteger
        m_BioAPI.OpenDevice(NBioAPI.Type.DEVICE_ID.AUTO)
        ret = m_BioAPI.Capture(m_hOutFIRSample)

        ' On capture failure it returns 1. If the export has no fingers, sHuella stays empty and
        ' the result is still 0.
        If (ret <> 0) Then
            m_BioAPI.CloseDevice(255)
            MessageBox.Show(NBioAPI.Error.GetErrorDescription(ret) & " [" & ret.ToString() & "]", "Error!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            NDSK_GetHuella = 1
        ElseIf (ret = 0) Then
            m_BioAPI.CloseDevice(255)

            '-------------------------------------------------------------------------------------
            ' 5	MINCONV_KDE : Kodiak Format 
            ' Raw data (400 bytes), No header, Guarded format
            '-------------------------------------------------------------------------------------
            ' 7	MINCONV_K3W : K3W Format
            ' Raw data (404 bytes), Starts with type of data (one byte), Guarded format
            '-------------------------------------------------------------------------------------
            ret = m_Export.NBioBSPToFDx(m_hOutFIRSample, ExportData, 7)

            ' Obtiene informacion sobre el dedo
            If (ExportData.FingerNum > 0) Then

                iFingerID = CStr(ExportData.FingerData(0).FingerID)

                ' Obtiene los datos de la HUella
                pDBFP = ExportData.FingerData(0).Template(0).Data
                abyDBFP = pDBFP
                ' Format 7 data is a fixed 404 bytes, so exactly that many bytes of the first
                ' template are turned into hex.
                For i = 0 To 403
                    sHuella += Hex2(abyDBFP(i))
                Next

            End If
        Else
            NDSK_GetHuella = 1
        End If
    End Function
    ''' <summary>
    ''' Enrolls with an audit FIR and returns the handle and its text form. It builds sQuality as
    ''' dash-separated codes 0 to 5, one for each nonzero quality entry. For example, one GOOD and
    ''' one NORMAL entry give "4-3".
    ''' </summary>
    Public Sub NSDK_GetHamsterTemplate(ByRef oHFIR As NBioAPI.Type.HFIR, ByRef sHFIR As String, ByRef sQuality As String) '* Obtiene la calidad de la huella del Hamster plus
        Dim i As Integer
        Dim ret As UInteger = 0
        Dim sTmp As String = ""
        Dim qValues As New NBioAPI.Type.QUALITY_INFO_0

        Dim sZ As String = ""
        Dim curInput As New NBioAPI.Type.INPUT_FIR
        Dim inFir As New NBioAPI.Type.INPUT_FIR

        Dim m_hOutFIRSample As New NBioAPI.Type.HFIR

        Dim m_hNewFIR As New NBioAPI.Type.HFIR

        Dim tmpFIR As New NBioAPI.Type.HFIR

        Dim m_hAuditFIR As New NBioAPI.Type.HFIR

        Dim curDevice As Short = NBioAPI.Type.DEVICE_ID.AUTO

        Dim userInfo As New NBioAPI.Type.FIR_PAYLOAD
        Dim WndOption As New NBioAPI.Type.WINDOW_OPTION


        m_hOutFIRSample = Nothing
        userInfo = Nothing
        WndOption = Nothing
        sQuality = ""
        m_BioAPI.OpenDevice(curDevice)
        ret = m_BioAPI.Enroll(m_hOutFIRSample, tmpFIR, userInfo, -1, m_hAuditFIR, WndOption)

        If ret = NBioAPI.Error.NONE Then

            m_BioAPI.CloseDevice(NBioAPI.Type.DEVICE_ID.AUTO)
        Else
            m_BioAPI.CloseDevice(NBioAPI.Type.DEVICE_ID.AUTO)
            MsgBox(NBioAPI.Error.GetErrorDescription(ret).ToString, MsgBoxStyle.Critical, "Error")
            Exit Sub
        End If

        Dim textfir As NBioAPI.Type.FIR_TEXTENCODE = Nothing
        m_BioAPI.GetTextFIRFromHandle(tmpFIR, textfir, True)
        sHFIR = textfir.TextFIR.ToString
        oHFIR = tmpFIR

        inFir.Form = NBioAPI.Type.INPUT_FIR_FORM.HANDLE
        inFir.InputFIR.FIRinBSP = tmpFIR

        curInput.Form = NBioAPI.Type.INPUT_FIR_FORM.HANDLE
        curInput.InputFIR.FIRinBSP = m_hAuditFIR


        ' GetQualityInfo compares the enrolled FIR with the audit FIR, and both are passed as
        ' handle-form INPUT_FIR values.
        ret = m_BioAPI.GetQualityInfo(inFir, curInput, qValues)
        Dim code As Integer

        If ret = 0 Then
            For i = 0 To 10

                For a As Integer = 0 To 1
                    If qValues.Quality(i, a) <> 0 Then
                        sTmp = qValues.Quality(i, a).ToString

                        ' The entry's ToString text is matched against quality names. A name not
                        ' listed keeps the previous code.
                        Select Case sTmp
                            Case "QUALITY_NONE"
                                code = 0
                            Case "QUALITY_BAD"
                                code = 1
                            Case "QUALITY_POOR"
                                code = 2
                            Case "QUALITY_NORMAL"
                                code = 3
                            Case "QUALITY_GOOD"
                                code = 4
                            Case "QUALITY_EXCELLENT"
                                code = 5
                        End Select

                        sZ = sZ & code & "-"
                    End If
                Next
            Next
        End If

        ' Drops the trailing dash, so "4-3-" becomes "4-3". An empty sZ stays empty.
        If Len(sZ) > 1 Then
            sZ = Mid(sZ, 1, Len(sZ) - 1)
        End If
        sQuality = sZ

    End Sub
    ''' <summary>
    ''' Converts the hex templates, runs an identify check with security level 5, and adds the FIR
    ''' under iUserID only when no match is found. Unlike the other NSDK_ methods, 1 here means the
    ''' template was added, while 0 covers conversion failure, an existing match and an SDK add
    ''' error.
    ''' </summary>
    Public Function NSDK_AddBio(ByRef iUserID As Short, ByRef sHuellaBio1 As String, ByRef sHuellaBio2 As String) As Byte '* Adiciona huella
        Dim ret As UInteger
        Dim sUser As String = ""
        Dim sUserFIR As NBioAPI.Type.HFIR = Nothing
        Dim sUserFIR2 As NBioAPI.Type.HFIR = Nothing

        NSDK_AddBio = 0

        If NDSK_FIM2NSearchFP(sHuellaBio1, sHuellaBio2, sUserFIR) = 0 Then
            NSDK_AddBio = 0
            Dim iUserID2 As UInteger
            Dim iUserIDInt As Int32 = iUserID
            ' Same decimal-text conversion as in NSDK_AddFIR, so a negative ID throws.
            iUserID2 = Convert.ToUInt32(iUserIDInt.ToString, 10)
            Dim sUser1 As String = ""
            sUser1 = NDSK_IdentifyUser(sUserFIR, 5)
            If sUser1 = "" Then
                Dim byErrState As UInteger = 0
                Dim FPInfo() As NBioAPI.NSearch.FP_INFO = Nothing
                byErrState = objNSearch.AddFIR(sUserFIR, iUserID2, FPInfo)
                If (byErrState <> 0) Then
                    MsgBox(NBioAPI.Error.GetErrorDescription(byErrState).ToString, MsgBoxStyle.OkOnly, "Error")

                Else
                    NSDK_AddBio = 1
                End If
            Else
                MsgBox("Error: FP already registered!!", MsgBoxStyle.Critical, "AddFIR")

            End If
        End If

    End Function
    ''' <summary>
    ''' Enrolls, exports in format 7 and hands back the raw data of the first finger's first two
    ''' templates through the ByRef objects. It returns 1 only when Enroll fails.
    ''' </summary>
    Public Function NDSK_GetHuellaHV(ByRef vMinutiae1 As Object, ByRef vMinutiae2 As Object) As Byte '* Obtiene la huella con el openDevice, Close y Capture (Manda el dedo derecho y izq)
        Dim sQuality As String = ""
        Dim iFingerID As Integer
        Dim m_hNewFIR As NBioAPI.Type.HFIR = Nothing
        Dim TextFir As NBioAPI.Type.FIR_TEXTENCODE = Nothing
        Dim Huella As String = ""
        Dim ExportData As NBioAPI.Export.EXPORT_DATA = Nothing
        NDSK_GetHuellaHV = 0

        Dim ret As UInteger

        Dim m_FIR As NBioAPI.Type.HFIR = Nothing
        m_BioAPI.OpenDevice(NBioAPI.Type.DEVICE_ID.AUTO)
        ret = m_BioAPI.Enroll(m_FIR, Nothing)

        If (ret <> 0) Then
            m_BioAPI.CloseDevice(255)
            MessageBox.Show(NBioAPI.Error.GetErrorDescription(ret) & " [" & ret.ToString() & "]", "Error!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            NDSK_GetHuellaHV = 1
        ElseIf (ret = 0) Then
            m_BioAPI.CloseDevice(255)

            '-------------------------------------------------------------------------------------
            ' 7	MINCONV_K3W : K3W Format
            ' Raw data (404 bytes), Starts with type of data (one byte), Guarded format
            '-------------------------------------------------------------------------------------
            ret = m_Export.NBioBSPToFDx(m_FIR, ExportData, 7)

            ' Obtiene informacion sobre el template 1
            If (ExportData.FingerNum > 0) Then

                iFingerID = CStr(ExportData.FingerData(0).FingerID)

                ' Obtiene los datos de la HUella
                vMinutiae1 = ExportData.FingerData(0).Template(0).Data
                vMinutiae2 = ExportData.FingerData(0).Template(1).Data
            End If
        Else
            NDSK_GetHuellaHV = 1
        End If

    End Function
    ''' <summary>
    ''' Calls GetVersion and returns its code. On success sInfo is set to "-----" rather than the
    ''' version, and on failure it holds the error text followed by the code.
    ''' </summary>
    Public Function NSDK_GetStatusHamster(ByRef sInfo As String) As UInteger  '* Obtiene la version del SDK
        Dim ret As UInteger = 0
        Dim m_BioVersion As NBioAPI.Type.VERSION = Nothing
        ret = m_BioAPI.GetVersion(m_BioVersion)

        If (ret <> 0) Then
            MessageBox.Show(NBioAPI.Error.GetErrorDescription(ret) & " [" & ret.ToString() & "]", "Error!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            sInfo = NBioAPI.Error.GetErrorDescription(ret) + ret.ToString
        Else
            sInfo = "-----"
        End If
        Return ret
    End Function
End Class
