' Holds the shared state and helpers of a reporting program: it reads encoded SQL Server
' connection settings from a file beside the executable, runs queries on the shared connection or
' on one passed in, writes formatted Excel reports through interop, and checks a licence built
' from values stored in the SQL instance. Many routines talk through the public fields rather than
' through parameters. Every Excel helper selects a range on xlSheet and then formats
' objExcel.Selection, so both must be set before any helper is called. Get_Inf_Pars fills the
' instance name, credentials and intSQLServerTimeout that the query helpers and
' Get_Licence_Instance use. Licence data flows from Get_Licence_Instance and Get_Info_Reps_Lote
' into the licence fields, and Set_Info_Licence displays them.
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop

Module mdlGenerales

    ''' <summary>
    ''' Instance name, user and password come from the first three lines of the settings file read
    ''' by Get_Inf_Pars, and the name is stored in upper case; Get_Licence_Instance builds its
    ''' connection string from these three values.
    ''' </summary>
    Public strSQLInstanceName As String
    Public strSQLInstanceUser As String
    Public strSQLInstancePW As String
    ''' <summary>
    ''' DesConectarDatabase closes both connections only when this flag is True, and then clears it
    ''' together with the chosen company fields.
    ''' </summary>
    Public blnConectadoSQL As Boolean
    ''' <summary>
    ''' Number of seconds applied as CommandTimeout to every command the Do_Execute helpers create.
    ''' Get_Inf_Pars resets it to 120 and accepts a value from the file only when it lies between
    ''' 120 and 3600.
    ''' </summary>
    Public intSQLServerTimeout As Integer
    ''' <summary>
    ''' Set_Standard_Header writes strNameChosenCia into cell A1 of each report, and
    ''' DesConectarDatabase empties both fields.
    ''' </summary>
    Public strChosenCia As String
    Public strNameChosenCia As String
    ''' <summary>
    ''' Load_Show_Logo falls back to this path when it is called without a file name; it comes from
    ''' the fifth line of the settings file.
    ''' </summary>
    Public strFileNameLogo As String        ' Opcional si se tuviera un LOGO que imprimir en Excel

    '* Version de Reps_Comercial_Prem
    Public strReps_Comercial_Prem_Version As String

    '* Bitacora
    Public strEncBitaco As String         ' <= Encab
    ''' <summary>
    ''' Show_Msg_Or_Error sets the message text and its title here just before it opens frmBitaco
    ''' modally.
    ''' </summary>
    Public strBitaco As String
    ''' <summary>
    ''' Show_Msg_Or_Error sets this True for a plain message and False for an error.
    ''' </summary>
    Public blnBitacoMsg As Boolean

    ''' <summary>
    ''' After Get_Inf_Pars runs, strPathFile holds the full path of the settings file it looked for.
    ''' </summary>
    Public strResourceFile As String, strPathFile As String
    Public blnAbortar As Boolean, blnParsChanged As Boolean

    ''' <summary>
    ''' Default connection for every Do_Execute helper when no connection is passed; Drop_TempTable
    ''' always goes through it.
    ''' </summary>
    Public cnnSQLConnection1 As SqlConnection
    Public cmdSQLCommand1 As SqlCommand
    Public drSQLDataReader1 As SqlDataReader
    '/---------------------------------------------------/
    Public cnnSQLConnection2 As SqlConnection

    ''' <summary>
    ''' Each Do_Execute_NonQuery_ConnX call replaces this command, so it holds only the most recent
    ''' non-query.
    ''' </summary>
    Public cmdSQLCommandExecNOQ As SqlCommand
    '/---------------------------------------------------/
    Public objExcel As Excel.Application
    Public xlBook As Excel.Workbook
    ''' <summary>
    ''' Target sheet of every cell helper in this module, whether it reads, formats, comments or
    ''' writes titles.
    ''' </summary>
    Public xlSheet As Excel.Worksheet, xlSheet2 As Excel.Worksheet
    '* Copy Right y Registro
    Public blnCopyRight As Boolean
    ''' <summary>
    ''' Licence values shown by Set_Info_Licence, which expects the lot number in the
    ''' 8-digits-dash-2-digits shape that Get_Info_Reps_Lote builds.
    ''' </summary>
    Public strNumLoteLicence As String
    Public dtmFecCompraLicence As Date
    ''' <summary>
    ''' Get_Info_Reps_Lote adds this many days to the purchase date to get the expiry date, so it
    ''' has to be set before that call.
    ''' </summary>
    Public intTotDiasLicence As Integer
    Public dtmFecVenceLicence As Date
    Public strGlobalRepsLoteCode As String
    ''' <summary>
    ''' String of 80 '0'/'1' characters; Set_Info_Licence maps each report number to one position in
    ''' it and lists the report only when that position is '1'.
    ''' </summary>
    Public strGlobalCadeRepsBin As String
    ''' <summary>
    ''' Parallel arrays: the same index gives a report number and its description, and
    ''' Set_Info_Licence walks both together.
    ''' </summary>
    Public aintNumRepProc() As Integer, astrDscRepProc() As String
    Public strCopyRightCode As String
    Public strLicenceGUID As String
    ''' <summary>
    ''' Get_Licence_Instance overwrites this with the SQL instance's clock unless
    ''' blnDateFromInternet is already True.
    ''' </summary>
    Public dtmFecTodayLicence As Date
    Public blnVigenteLicence As Boolean
    Public blnDateFromInternet As Boolean

    '* Coordenadas Menu
    Public aintMenu_LTHW(4) As Integer
    ''' <summary>
    ''' Each array has elements 0 to 4, but only 1 to 4 are used: Left, Top, Height, Width.
    ''' Show_Msg_Or_Error fills them in that order and Set_Pos_Form reads them back the same way.
    ''' </summary>
    Public aintReps_LTHW(4) As Integer
    Public aintBitaco_LTHW(4) As Integer

    Public Sub Get_Inf_Pars() 'Desencriptar
        '/* Toma los Datos para Conectar a SQL Server, Entre estos SI debe estar: strSQLInstanceName */
        Dim intNumPar As Integer, strInfPar As String

        ' The values are reset before reading, so a short or missing file leaves empty values
        ' rather than those from an earlier call.
        strSQLInstanceName = ""
        strSQLInstanceUser = ""
        strSQLInstancePW = ""
        intSQLServerTimeout = 120

        strFileNameLogo = ""

        strPathFile = Application.StartupPath() & "\" & My.Application.Info.AssemblyName & "_Pars.Set"
        If System.IO.File.Exists(strPathFile) Then
            Using objStrReader As IO.StreamReader = System.IO.File.OpenText(strPathFile)
                intNumPar = 0
                Do While Not objStrReader.EndOfStream() And intNumPar < 5
                    strInfPar = objStrReader.ReadLine
                    '/* Des-Encriptar *---*/
                    strInfPar = De_Codifi(strInfPar, True)  '<= Des-Codifica
                    intNumPar += 1
                    Select Case intNumPar
                        Case 1 : strSQLInstanceName = strInfPar.ToUpper
                        Case 2 : strSQLInstanceUser = strInfPar
                        Case 3 : strSQLInstancePW = strInfPar
                        ' Val returns 0 for text that does not start with a number, so "90" and
                        ' garbage both keep the default 120; "600" is accepted.
                        Case 4 : intSQLServerTimeout = If(Val(strInfPar) > 119 AndAlso Val(strInfPar) < 3601, Val(strInfPar), intSQLServerTimeout)
                        Case 5 : strFileNameLogo = strInfPar
                    End Select
                Loop
                objStrReader.Close()
            End Using
        End If
    End Sub
    ''' <summary>
    ''' Places frmForm at the parent's Left and Top taken from an LTHW array. With blnCenter it also
    ''' shifts the form by half the size difference on each axis where the parent is larger.
    ''' Example: parent Left 100 and Width 800, form Width 400 gives Left 100 + 200 = 300. A form
    ''' wider than the parent gets no offset.
    ''' </summary>
    Public Sub Set_Pos_Form(ByRef aintParent_LTHW() As Integer, ByRef frmForm As Form, Optional blnCaption As Boolean = True, Optional blnCenter As Boolean = False)
        Dim lngLeft As Integer, lngTop As Integer
        lngLeft = aintParent_LTHW(1) + If(blnCenter AndAlso aintParent_LTHW(4) > frmForm.Width, (aintParent_LTHW(4) - frmForm.Width) / 2, 0)
        lngTop = aintParent_LTHW(2) + If(blnCenter AndAlso aintParent_LTHW(3) > frmForm.Height, (aintParent_LTHW(3) - frmForm.Height) / 2, 0)

        frmForm.Left = lngLeft
        frmForm.Top = lngTop
        If blnCaption Then
            ' The caption is product name, then strReps_Comercial_Prem_Version, then the assembly
            ' ProductVersion in parentheses, separated by two spaces each.
            frmForm.Text = Application.ProductName & Space(2) & strReps_Comercial_Prem_Version & Space(2) & "(" & Application.ProductVersion & ")"
        End If
    End Sub
    ''' <summary>
    ''' Reversible text encoding. Each character's code point is written in a base that cycles 8,
    ''' 10, 16 per character, prefixed by its digit count as a 3-digit binary number, and the whole
    ''' result is reversed. Example: "AB" gives A=65 as octal "101" with prefix "011", then B=66 as
    ''' decimal "66" with prefix "010". That makes "01110101066", which is reversed to
    ''' "66010101110". Passing blnReverse=True undoes the process.
    ''' </summary>
    Public Function De_Codifi(strCade As String, Optional blnReverse As Boolean = False) As String
        Dim intPos As Integer, strChr As Char, intAsc As Short, strNum As String, bytUse As Byte
        Dim strLenNum As String, intLenNum As Short
        De_Codifi = ""
        bytUse = 0
        If blnReverse Then
            '/* Des-Codifica */
            strCade = StrReverse(strCade)
            While strCade.Length > 0
                ' bytUse runs 1, 2, 3, 1, 2, 3 and so on, in step with the encoding branch, which
                ' uses the same counter to choose the base.
                bytUse += If(bytUse = 3, -2, 1)
                intLenNum = Math.Min(3, strCade.Length)
                strLenNum = strCade.Substring(0, intLenNum)
                strCade = strCade.Substring(intLenNum)
                Try
                    ' A 3-character binary prefix can express at most 7 digits, which is enough
                    ' for any 16-bit code point in these bases. Math.Min stops a truncated string
                    ' from reading past its end.
                    intLenNum = Math.Min(CInt(Convert.ToInt16(strLenNum, 2)), strCade.Length)
                    strNum = strCade.Substring(0, intLenNum)
                    strCade = strCade.Substring(intLenNum)
                    Select Case bytUse
                        Case 1 : intAsc = Convert.ToInt16(strNum, 8)
                        Case 2 : intAsc = Convert.ToInt16(strNum, 10)
                        Case Else : intAsc = Convert.ToInt16(strNum, 16)
                    End Select
                    De_Codifi &= ChrW(intAsc)
                Catch ex As Exception
                    ' Any parse failure, such as a non-binary prefix or a digit invalid for the
                    ' base, empties the input and ends the loop; only the characters decoded so
                    ' far are returned.
                    strCade = ""
                End Try
            End While
        Else
            '/* Codifica */
            For intPos = 1 To Len(strCade)
                bytUse += If(bytUse = 3, -2, 1)
                strChr = CChar(strCade.Substring((intPos - 1), 1))
                intAsc = AscW(strChr)
                Select Case bytUse
                    Case 1 : strNum = Convert.ToString(intAsc, 8)
                    Case 3 : strNum = Convert.ToString(intAsc, 16)
                    Case Else : strNum = intAsc.ToString
                End Select
                ' The digit count becomes binary and is left-padded to 3 characters, e.g. 2 digits
                ' become "010", so the decoder can always take exactly three characters first.
                strLenNum = Convert.ToString(strNum.Length, 2).ToString.PadLeft(3, "0")
                De_Codifi &= strLenNum & strNum
            Next
            De_Codifi = StrReverse(De_Codifi)
        End If
    End Function
    '/* Carga y Muestra el Logo en un PictureBox ----------------------------------
    Public Sub Load_Show_Logo(ByRef pbxControl As PictureBox, Optional strFileName As String = "", Optional ByRef frmParent As Object = Nothing)
        ' An empty file name means the configured logo path strFileNameLogo is used.
        strFileName = If(strFileName.Length = 0, strFileNameLogo, strFileName)
        If System.IO.File.Exists(strFileName) Then
            Dim fsLogo As New System.IO.FileStream(strFileName, System.IO.FileMode.Open)
            Try
                ' The image is copied into a new Bitmap so the PictureBox no longer depends on
                ' fsLogo, which is closed right below.
                pbxControl.Image = New Bitmap(Image.FromStream(fsLogo))
            Catch ex As Exception
                ' An unreadable file leaves the current image in place. A message is shown only
                ' when a parent form was supplied.
                Dim strMsg As String
                If Not IsNothing(frmParent) Then
                    strMsg = "Archivo:" & vbCrLf & vbCrLf & Space(10) & strFileName & vbCrLf & vbCrLf & "NO LEGIBLE"
                    Show_Msg_Or_Error(frmParent, strMsg, "", True)
                End If
            End Try
            fsLogo.Close()
        Else
            ' A missing file clears the picture instead of keeping an older one.
            pbxControl.Image = Nothing
        End If
        ' Pumping messages lets the PictureBox repaint before the caller continues with long work.
        My.Application.DoEvents()
    End Sub
    '/* Visualiza Mensajes/Errores ----------------------------------
    Public Sub Show_Msg_Or_Error(ByRef frmParent As Form, ByRef strMsg As String, Optional strTit As String = "", Optional blnError As Boolean = True)
        ' The message and title are passed to frmBitaco through module fields. The title defaults
        ' to "E R R O R" only for an error with no title given; otherwise the given title is used,
        ' even if it is empty.
        Dim frmX As Form : strBitaco = strMsg : strEncBitaco = If(blnError AndAlso strTit.Length = 0, "E R R O R", strTit)
        ' The parent's bounds are stored in Left, Top, Height, Width order, the layout
        ' Set_Pos_Form reads.
        aintBitaco_LTHW(1) = frmParent.Left : aintBitaco_LTHW(2) = frmParent.Top
        aintBitaco_LTHW(3) = frmParent.Height : aintBitaco_LTHW(4) = frmParent.Width
        blnBitacoMsg = Not (blnError)
        ' The dialog is shown modally and disposed once it closes, so each call gets a fresh form.
        frmX = New frmBitaco
        frmX.ShowDialog()
        frmX.Dispose()
    End Sub
    ''' <summary>
    ''' Opens its own connection to master with a 40-second connect timeout, separate from
    ''' cnnSQLConnection1. On success it takes today's date from the instance unless an internet
    ''' date was already obtained. When a certain table exists in msdb, it reads the GUID, derives a
    ''' base with Get_Base_From_Cadena and decodes two strings from that table's rows. strGUID is
    ''' assigned only when that table exists. On a failed open, blnErr is set and strErrorMsg gets a
    ''' header naming the instance.
    ''' </summary>
    Public Sub Get_Licence_Instance(ByRef strGUID As String, ByRef strCRC2 As String, _
                                    ByRef strCRC3 As String, ByRef blnErr As Boolean, ByRef strErrorMsg As String)
        Dim drReader As SqlDataReader, strQuery As String
        Dim intDecimal As Integer, intTypeChr As Integer, cnnX_SQL As SqlConnection
        Dim intBase As Integer, strCnn As String, blnFound As Boolean
        blnErr = False : strErrorMsg = "" : strCRC2 = "" : strCRC3 = ""
        strCnn = "Server=" & strSQLInstanceName & "; Database=master; User ID=" & strSQLInstanceUser & "; Password=" & strSQLInstancePW & "; Connection Timeout=" & 40.ToString
        cnnX_SQL = New SqlConnection(strCnn)
        Try
            cnnX_SQL.Open()
        Catch ex As Exception
            blnErr = True : strErrorMsg = ex.Message
        End Try
        If Not (blnErr) Then
            dtmFecTodayLicence = If(blnDateFromInternet, dtmFecTodayLicence, CDate(Get_DateTime_From_Instance(cnnX_SQL)))
            ' Passing only a table name makes Exist_Schema_Table_Field query msdb's
            ' INFORMATION_SCHEMA.TABLES.
            blnFound = Exist_Schema_Table_Field("dbo", "MSdmbs_datatype_primary_prmmapping", , cnnX_SQL, "msdb")
            If blnFound Then
                strGUID = Get_Licence_GUID(cnnX_SQL)
                intBase = Get_Base_From_Cadena(strGUID)
                ' Only rows whose dbms_id_map is 1 or 2 are read. Ordering by datatype_id fixes
                ' the order in which characters are appended.
                strQuery = "SELECT datatype_id_map,dbms_id_map FROM msdb.dbo.MSdmbs_datatype_primary_prmmapping WHERE dbms_id_map IN(1,2) ORDER BY datatype_id"
                drReader = Do_Execute_Reader_ConnX(strQuery, cnnX_SQL)
                While drReader.Read()
                    intDecimal = drReader.GetInt32(0) : intTypeChr = drReader.GetInt32(1)
                    ' The GUID-derived base is subtracted from each value, and only results from 0
                    ' to 255 become characters. Example: base 2500 and a stored 2565 give 65,
                    ' which is Chr 65. A type 1 row appends to strCRC2 and a type 2 row to
                    ' strCRC3.
                    intDecimal -= intBase
                    If intDecimal >= 0 AndAlso intDecimal <= 255 Then
                        strCRC2 &= If(intTypeChr = 1, Chr(intDecimal), "")
                        strCRC3 &= If(intTypeChr = 2, Chr(intDecimal), "")
                    End If
                End While
                ' The reader is closed before the connection, and the connection is closed whether
                ' or not the table was found.
                drReader.Close()
            End If
            cnnX_SQL.Close()
        Else
            strErrorMsg = "ERROR" & vbCrLf & vbCrLf & Space(5) & "Intentando Leer Licencia " & " (" & strSQLInstanceName & ")" & vbCrLf & vbCrLf & Space(5) & strErrorMsg
        End If
    End Sub
    '/* Genera el CopyRight Code en Base a 2 Codigos entrantes
    Public Function Get_CopyRight_Code(strSrcCode1 As String, strSrcCode2 As String, Optional intCadaN As Integer = 6, Optional blnAdd As Boolean = False) As String
        ' Combines two codes into a digit string. The shorter code is repeated to the longer
        ' code's length, then the first code is walked from its end while the second is walked
        ' from its start. Each step yields a number, and the numbers are summed into groups. The
        ' groups are joined from last to first, and the digits are then interleaved from the two
        ' ends. Example (subtract mode): "AB" and "CD" give step 1 max("B","C")=67+1=68 and step 2
        ' min("A","D")=65+2=67. The single group is 135, which interleaves to "513".
        Dim shrtLen1 As Short, shrtLen2 As Short, strCode1 As String, strCode2 As String
        Dim shrtPos1 As Short, shrtPos2 As Short, blnIsPos1 As Boolean
        Dim strCar1 As String, strCar2 As String, strMaxCar As String, shrtSumCods As Short
        Dim shrtPosSign As Short, shrtPartIdx As Short
        Dim shrtN2Acum() As Short, shrtUBound As Short
        ReDim shrtN2Acum(0)

        strCode1 = strSrcCode1.ToUpper.Trim : strCode2 = strSrcCode2.ToUpper.Trim
        shrtLen1 = strCode1.Length() : shrtLen2 = strCode2.Length()
        If shrtLen1 < shrtLen2 Then
            ' The code is repeated only four times before being cut, and the padding spaces are
            ' trimmed again. A code shorter than a quarter of the other therefore stays shorter,
            ' e.g. 2 against 10 ends as 8 characters.
            strCode1 = String.Concat(strCode1, strCode1, strCode1, strCode1).PadRight(shrtLen2).Substring(0, shrtLen2).Trim
            shrtLen1 = strCode1.Length()
        End If
        If shrtLen2 < shrtLen1 Then
            strCode2 = String.Concat(strCode2, strCode2, strCode2, strCode2).PadRight(shrtLen1).Substring(0, shrtLen1).Trim
            shrtLen2 = strCode2.Length()
        End If
        shrtPos1 = shrtLen1 + 1 : shrtPos2 = 0 : shrtPosSign = 0
        blnIsPos1 = False

        ' The loop runs until both cursors are used up, so the step count equals the longer
        ' length. When one code is shorter, its cursor runs past its end and supplies an empty
        ' character.
        Do While shrtPos1 > 1 Or shrtPos2 < shrtLen2
            shrtPos1 -= 1 : shrtPos2 += 1 : shrtPosSign += 1 : blnIsPos1 = Not (blnIsPos1)
            strCar1 = If(shrtPos1 >= 1, strCode1.Substring(shrtPos1 - 1, 1), "")
            strCar2 = If(shrtPos2 <= shrtLen2, strCode2.Substring(shrtPos2 - 1, 1), "")
            If blnAdd Then
                '/* Sumando
                strMaxCar = String.Concat(strCar1, strCar2) : shrtSumCods = Asc(strMaxCar)
                ' In add mode the sum starts from the first present character's code. When both
                ' characters are present, the second one's code is added on odd steps and
                ' subtracted on even steps, and then the step number is added or subtracted the
                ' same way.
                strMaxCar = If(strMaxCar.Length = 2, strMaxCar.Substring(1), "")
                If strMaxCar.Length = 1 Then
                    shrtSumCods += Asc(strMaxCar) * If(blnIsPos1, 1, -1)
                End If
                shrtSumCods += shrtPosSign * If(blnIsPos1, 1, -1)
            Else
                '/* Restando
                If String.Concat(strCar1, strCar2).Length = 2 Then
                    ' On odd steps the greater of the two characters is taken and on even steps
                    ' the lesser; when only one is present, that one is used.
                    strMaxCar = If(blnIsPos1, If(strCar1 > strCar2, strCar1, strCar2), If(strCar1 < strCar2, strCar1, strCar2))
                Else
                    strMaxCar = If(strCar1.Length = 1, strCar1, strCar2)
                End If
                ' Beyond the character code and the step number, the sum grows by how far either
                ' cursor has run past its code's bounds.
                shrtSumCods = Asc(strMaxCar) + shrtPosSign + If(shrtPos1 >= 0, 0, Math.Abs(shrtPos1)) + If(shrtPos2 <= shrtLen2, 0, shrtPos2 - shrtLen2)
            End If
            ' The group index is 1 + Int(step / intCadaN). With the default 6, steps 1–5 go to
            ' group 1 and steps 6–11 to group 2, so the first group is one step shorter. Index 0
            ' of the array is never used.
            shrtPartIdx = 1 + Int(shrtPosSign / intCadaN)
            If shrtPartIdx > UBound(shrtN2Acum) Then
                ReDim Preserve shrtN2Acum(shrtPartIdx)
                shrtN2Acum(shrtPartIdx) = 0
            End If
            shrtN2Acum(shrtPartIdx) += shrtSumCods
        Loop
        Get_CopyRight_Code = ""
        shrtUBound = UBound(shrtN2Acum)
        For shrtPartIdx = shrtUBound To 1 Step -1
            Get_CopyRight_Code &= shrtN2Acum(shrtPartIdx).ToString
        Next
        ' The group totals are joined as decimal text. The output then alternates between taking
        ' the last and the first remaining digit, starting with the last.
        strCode1 = Get_CopyRight_Code : Get_CopyRight_Code = "" : blnIsPos1 = False
        Do While strCode1.Length > 0
            If blnIsPos1 Then
                '/* >> El Caracter de Posicion Impar
                Get_CopyRight_Code &= strCode1.Substring(0, 1) : strCode1 = strCode1.Substring(1)
            Else
                '/* >> El Caracter de Posicion Par
                Get_CopyRight_Code &= strCode1.Substring(strCode1.Length - 1) : strCode1 = strCode1.Substring(0, strCode1.Length - 1)
            End If
            blnIsPos1 = Not (blnIsPos1)
        Loop

    End Function
    '/* Obtiene la "Base" a Sumarse para la Licencia GUID
    Public Function Get_Base_From_Cadena(strCadena As String) As Long
        ' Sums the character codes of the upper-cased text, doubles the sum, and adds the sum's
        ' own decimal digits. Example: "AB" gives 65+66=131, doubled to 262, plus 1+3+1 = 267.
        Get_Base_From_Cadena = 0
        strCadena = strCadena.ToUpper
        Do While strCadena.Length > 0
            Get_Base_From_Cadena += Asc(strCadena.Substring(0, 1))
            strCadena = strCadena.Substring(1)
        Loop
        strCadena = Get_Base_From_Cadena.ToString
        Get_Base_From_Cadena *= 2
        Do While strCadena.Length > 0
            Get_Base_From_Cadena += CLng(strCadena.Substring(0, 1))
            strCadena = strCadena.Substring(1)
        Loop
    End Function
    '/* Desconecta Instancia Actual
    Public Sub DesConectarDatabase()
        ' Both shared connections are closed together, and the company selection is cleared so
        ' later code sees no company chosen.
        If blnConectadoSQL = True Then
            cnnSQLConnection1.Close()
            cnnSQLConnection2.Close()
            strChosenCia = ""
            strNameChosenCia = ""
            blnConectadoSQL = False
        End If
    End Sub
    '/* Verifica sí los archivos de Tmp Están Siendo Usados
    Public Function Is_File_In_Use(ByRef strFileName As String) As Boolean
        ' Tries a binary read/write open that denies reading to others. Any exception from that
        ' attempt, not only a sharing conflict, is reported as True.
        Dim intHdlTmp As Integer
        intHdlTmp = FreeFile()
        Is_File_In_Use = False
        Try
            FileOpen(intHdlTmp, strFileName, OpenMode.Binary, OpenAccess.ReadWrite, OpenShare.LockRead)
            FileClose(intHdlTmp)
        Catch ex As Exception
            Is_File_In_Use = True
        End Try
    End Function
    '/* Datos Generales de Reportes =======================================================================================================================
    '/* px en intCOL DEBE ser > 0
    Public Function Get_Celda(intRow As Integer, intCol As Integer, Optional blnFixed As Boolean = False, Optional blnCeldaTxt As Boolean = False) As String
        ' Turns a column number into one or two letters. Above 26 the number is split into
        ' quotient and remainder by 26, and a zero remainder borrows one from the quotient.
        ' Example: 27 gives 1 and 1, which is "AA"; 52 gives 2 and 0, adjusted to 1 and 26, which
        ' is "AZ". Letters run only through "ZZ" (column 702).
        Dim strCeldaAux As String, intQtyC26 As Integer, intRemainder As Integer
        If intCol > 26 Then
            intQtyC26 = Int(intCol / 26) : intRemainder = (intCol Mod 26)
            If intRemainder = 0 Then intQtyC26 -= 1 : intRemainder = 26
            strCeldaAux = Chr(64 + intQtyC26) & Chr(64 + intRemainder)
        Else
            strCeldaAux = Chr(64 + intCol)
        End If
        ' blnFixed wraps only the letters, giving e.g. "$AZ$5". A row of 0 leaves out the row
        ' number and yields a column-only reference such as "D", which Set_Sheet_Standard_Col
        ' uses.
        strCeldaAux = If(blnFixed, "$" & strCeldaAux & "$", strCeldaAux)
        Get_Celda = strCeldaAux & If(intRow > 0, intRow.ToString, "")
        ' The "Celda_" prefix produces text rather than a usable cell address.
        Get_Celda = If(blnCeldaTxt, "Celda_", "") & Get_Celda
    End Function
    '/* -- Establece Propiedades de Columnas Standard : Text,Num,Date... -----------------------------------------------------------------
    Public Sub Set_Sheet_Standard_Col(intCol As Integer, intAncho As Integer, blnText As Boolean, strFormat As String, _
                                      blnRight As Boolean, blnCenter As Boolean, intFS As Integer, blnBold As Boolean, _
                                      strTitCol As String, Optional intRwTit As Integer = 4)
        ' Selects the whole column, e.g. "D:D" for column 4, and formats the selection. A
        ' non-empty strFormat overrides the text format "@". Center wins over right alignment when
        ' both are set. An intFS of 0 leaves the font size unchanged. The title goes into row
        ' intRwTit, which defaults to 4.
        Dim strCeldaX As String : strCeldaX = Get_Celda(0, intCol)
        xlSheet.Columns(strCeldaX & ":" & strCeldaX).Select()
        objExcel.Selection.ColumnWidth = intAncho
        If blnText Then objExcel.Selection.NumberFormat = "@"
        If strFormat.Length > 0 Then objExcel.Selection.NumberFormat = strFormat
        If blnRight Then objExcel.Selection.HorizontalAlignment = Excel.XlHAlign.xlHAlignRight
        If blnCenter Then objExcel.Selection.HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
        If intFS Then objExcel.Selection.Font.Size = intFS
        If blnBold Then objExcel.Selection.Font.Bold = True
        If strTitCol.Length > 0 Then
            xlSheet.Cells.Item(intRwTit, intCol).Value = strTitCol
        End If
    End Sub
    '/* Pone caracteristicas Standard Set Top Encabezados en todos los Reps ---------------------------------------------------------------
    Public Sub Set_Standard_Header(intLnPRN As Integer, intX_FrzPan As Integer, intY_FrzPan As Integer, intFSCia As Integer, _
                                   strTit1 As String, intFSTit1 As Integer, strTit2 As String, intFSTit2 As Integer, _
                                   intTopCols As Integer, Optional intRow As Integer = 3, Optional blnAutoFit As Boolean = True, Optional intLnAdd As Integer = 0)
        ' Rows 1 through intLnPRN repeat at the top of every printed page.
        xlSheet.PageSetup.PrintTitleRows = "$1:$" & intLnPRN.ToString
        '/* Selecciona Celda en la que se Congelara el Panel */
        Dim strCelda As String : strCelda = Get_Celda(intX_FrzPan, intY_FrzPan)
        xlSheet.Range(strCelda).Select()
        objExcel.ActiveWindow.FreezePanes = True
        '/* Auto Fit Lineas de Titulo */
        xlSheet.Rows("1:2").EntireRow.AutoFit
        '/* Nombre Sintetizado de la Cia */
        xlSheet.Cells.Item(1, 1).Value = strNameChosenCia : Set_FontSize(1, 1, intFSCia)
        ' Row 1 gets the company name and row 2 the first title, each centred across columns 1 to
        ' intTopCols.
        Set_FontBold(1, 1) : Set_Center_In_Cells(1, 1, intTopCols)
        '/* Titulo 1/1 Cambiando Size */
        xlSheet.Cells.Item(2, 1).Value = strTit1 : Set_FontSize(2, 1, intFSTit1)
        Set_FontBold(2, 1) : Set_Center_In_Cells(2, 1, intTopCols)
        '/* Titulo 2/... Cambiando Size * OPCIONAL */
        If strTit2.Length > 0 Then
            ' The optional second title goes in intRow, which defaults to 3, and pushes the yellow
            ' header down one row. After intLnAdd extra rows, Set_Header_Yellow paints row intRow.
            ' Example: defaults with a second title put the header in row 4; without it, row 3.
            xlSheet.Cells.Item(intRow, 1).Value = strTit2 : Set_FontSize(intRow, 1, intFSTit2)
            Set_FontBold(intRow, 1) : Set_Center_In_Cells(intRow, 1, intTopCols)
            intRow += 1
        End If
        '/* Salta Lns. por si es necesario */
        intRow += intLnAdd
        '/* Pinta Encabezados de Reps */
        Set_Header_Yellow(intRow, intTopCols, blnAutoFit)
    End Sub
    '/* Cambia Tam_Font de Rango de Celdas en X Hoja ----------------------------------------------------------------------------------
    Public Sub Set_FontSize(intRow As Integer, intCol As Integer, intFS As Integer, Optional intRow2 As Integer = 0, Optional intCol2 As Integer = 0)
        ' The range is a single cell unless both intRow2 and intCol2 are positive, in which case
        ' it runs from the first corner to the second.
        Dim strCelda1 As String, strcelda2 As String
        strCelda1 = Get_Celda(intRow, intCol) : strcelda2 = If(intRow2 > 0 And intCol2 > 0, Get_Celda(intRow2, intCol2), strCelda1)
        xlSheet.Range(strCelda1 & ":" & strcelda2).Select()
        objExcel.Selection.Font.Size = intFS
    End Sub
    '/* Cambia Estilo Bold Fonts de Celdas en X Hoja ----------------------------------------------------------------------------------
    Public Sub Set_FontBold(intRow As Integer, intCol As Integer, Optional intRow2 As Integer = 0, Optional intCol2 As Integer = 0)
        ' Uses the same single-cell or two-corner range rule as Set_FontSize.
        Dim strCelda1 As String, strcelda2 As String
        strCelda1 = Get_Celda(intRow, intCol) : strcelda2 = If(intRow2 > 0 And intCol2 > 0, Get_Celda(intRow2, intCol2), strCelda1)
        xlSheet.Range(strCelda1 & ":" & strcelda2).Select()
        objExcel.Selection.Font.Bold = True
    End Sub
    '/* Pone como Centrado Headers,Centrados y Custom en Cada Celda de un range -------------------------------------------------------
    Public Sub Set_Center_In_Cells(intRow As Integer, intCol1 As Integer, intCol2 As Integer)
        Dim strCeldaI As String : strCeldaI = Get_Celda(intRow, intCol1)
        Dim strCeldaF As String : strCeldaF = Get_Celda(intRow, intCol2)
        ' Centre-across-selection shows the text of the first cell centred over the whole row span
        ' without merging the cells.
        xlSheet.Range(strCeldaI & ":" & strCeldaF).Select() : objExcel.Selection.HorizontalAlignment = Excel.XlHAlign.xlHAlignCenterAcrossSelection
    End Sub
    '/* Pone Headers Sobrecargados a ColorYellow en Rows Especificados -------------------------------------------------------------------
    Public Sub Set_Header_Yellow(intRow As Integer, intTopCols As Integer, Optional blnAutoFit As Boolean = True, Optional intColIni As Integer = 1)
        ' Formats columns intColIni through intTopCols of one row as a header. It sets text
        ' format, bold, centred text, thin outer and inner vertical borders, a thick double bottom
        ' edge and a solid fill.
        Dim strCelda As String, strCelda2 As String
        strCelda = Get_Celda(intRow, intColIni) : strCelda2 = Get_Celda(intRow, intTopCols)
        xlSheet.Range(strCelda & ":" & strCelda2).Select()
        Dim strRows As String
        With objExcel.Selection
            .NumberFormat = "@"
            .Font.Bold = True
            .HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
        End With
        With objExcel.Selection.Borders(Excel.XlBordersIndex.xlEdgeLeft)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .Weight = Excel.XlBorderWeight.xlThin : .ColorIndex = 5
        End With
        With objExcel.Selection.Borders(Excel.XlBordersIndex.xlEdgeTop)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .Weight = Excel.XlBorderWeight.xlThin : .ColorIndex = 5
        End With
        With objExcel.Selection.Borders(Excel.XlBordersIndex.xlEdgeBottom)
            .LineStyle = Excel.XlLineStyle.xlDouble
            .Weight = Excel.XlBorderWeight.xlThick : .ColorIndex = 5
        End With
        With objExcel.Selection.Borders(Excel.XlBordersIndex.xlEdgeRight)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .Weight = Excel.XlBorderWeight.xlThin : .ColorIndex = 5
        End With
        With objExcel.Selection.Borders(Excel.XlBordersIndex.xlInsideVertical)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .Weight = Excel.XlBorderWeight.xlThin : .ColorIndex = 5
        End With
        With objExcel.Selection.Interior
            .ColorIndex = 36 : .Pattern = Excel.XlPattern.xlPatternSolid
        End With

        ' With blnAutoFit the row height is fitted and then wrapping is turned on for the whole
        ' row.
        If blnAutoFit Then
            strRows = intRow.ToString & ":" & intRow.ToString
            xlSheet.Rows(strRows).EntireRow.AutoFit : xlSheet.Rows(strRows).Select
            objExcel.Selection.WrapText = True
        End If
    End Sub
    '/* -- Forza a Actualizacion de Objetos Checkbox , Combobox, .... -----------------------------------------------------------------
    Public Sub Just_Select_Celda(intRow As Integer, intCol As Integer, Optional intRow2 As Integer = 0, Optional intCol2 As Integer = 0)
        ' Selection is the only effect. The border helpers rely on it, since they format
        ' objExcel.Selection afterwards.
        Dim strCelda1 As String, strCelda2 As String
        strCelda1 = Get_Celda(intRow, intCol) : strCelda2 = strCelda1
        If intRow2 > 0 And intCol2 > 0 Then strCelda2 = Get_Celda(intRow2, intCol2)
        xlSheet.Range(strCelda1 & ":" & strCelda2).Select()
    End Sub
    '/* -- Pone Grid en Areas de Info -----------------------------------------------------------------------------------------------
    Public Sub Set_Grid_In_Cells(intRow As Integer, intCol As Integer, _
                                 Optional intRow2 As Integer = 0, Optional intCol2 As Integer = 0, _
                                 Optional blnNOInsideV As Boolean = False, Optional blnNOInsideH As Boolean = False)
        ' Draws thin borders on all four outer edges of the range. Inner horizontal and vertical
        ' lines are added unless suppressed by their flags.
        Just_Select_Celda(intRow, intCol, intRow2, intCol2)
        With objExcel.Selection.Borders(Excel.XlBordersIndex.xlEdgeLeft)
            .LineStyle = Excel.XlLineStyle.xlContinuous : .Weight = Excel.XlBorderWeight.xlThin
        End With
        With objExcel.Selection.Borders(Excel.XlBordersIndex.xlEdgeTop)
            .LineStyle = Excel.XlLineStyle.xlContinuous : .Weight = Excel.XlBorderWeight.xlThin
        End With
        With objExcel.Selection.Borders(Excel.XlBordersIndex.xlEdgeBottom)
            .LineStyle = Excel.XlLineStyle.xlContinuous : .Weight = Excel.XlBorderWeight.xlThin
        End With
        With objExcel.Selection.Borders(Excel.XlBordersIndex.xlEdgeRight)
            .LineStyle = Excel.XlLineStyle.xlContinuous : .Weight = Excel.XlBorderWeight.xlThin
        End With
        If Not (blnNOInsideH) Then
            With objExcel.Selection.borders(Excel.XlBordersIndex.xlInsideHorizontal)
                .LineStyle = Excel.XlLineStyle.xlContinuous : .Weight = Excel.XlBorderWeight.xlThin
            End With
        End If
        If Not (blnNOInsideV) Then
            With objExcel.Selection.Borders(Excel.XlBordersIndex.xlInsideVertical)
                .LineStyle = Excel.XlLineStyle.xlContinuous : .Weight = Excel.XlBorderWeight.xlThin
            End With
        End If
    End Sub
    '/* -- Poner Color de Relleno de Celdas -------------------------------------------------------------------------------------------
    Public Sub Set_Color_Celdas(intRow As Integer, intCol As Integer, intColor As Integer, _
                                Optional ByVal intRow2 As Integer = 0, Optional intCol2 As Integer = 0, Optional intPattern As Integer = 0)
        ' With intPattern 0 the range gets a solid fill in the given ColorIndex. Any other pattern
        ' is applied alone and the colour index is left as it was, which is how
        ' Get_Value_From_Cell clears a fill with xlPatternNone.
        Dim strCelda1 As String, strcelda2 As String
        strCelda1 = Get_Celda(intRow, intCol) : strcelda2 = strCelda1
        If intRow2 > 0 And intCol2 > 0 Then strcelda2 = Get_Celda(intRow2, intCol2)
        xlSheet.Range(strCelda1 & ":" & strcelda2).Select()
        If intPattern = 0 Then
            objExcel.Selection.Interior.ColorIndex = intColor
            objExcel.Selection.Interior.Pattern = Excel.XlPattern.xlPatternSolid
        Else
            objExcel.Selection.Interior.Pattern = intPattern
        End If
    End Sub
    '/* -- Poner Color a Texto en Celdas Especificas ---------------------------------------------------------------------------------
    Public Sub Set_Color_Font(intRow As Integer, intCol As Integer, intColor As Integer, Optional intRow2 As Integer = 0, Optional intCol2 As Integer = 0)
        Dim strCelda1 As String, strcelda2 As String
        strCelda1 = Get_Celda(intRow, intCol) : strcelda2 = strCelda1
        If intRow2 > 0 And intCol2 > 0 Then strcelda2 = Get_Celda(intRow2, intCol2)
        xlSheet.Range(strCelda1 & ":" & strcelda2).Select()
        ' Font.Color takes an RGB value, unlike the ColorIndex used by the fill helpers.
        objExcel.Selection.Font.Color = intColor
    End Sub
    '/* -- Subrayado ------------------------------------------------------------------------------------------------------------------
    Public Sub Set_Underline(intRow As Integer, intCol As Integer, Optional intRow2 As Integer = 0, Optional intCol2 As Integer = 0, Optional ByVal blnDouble As Boolean = False)
        ' A double underline is drawn as a thick double bottom edge, a single one as a thin
        ' continuous edge.
        Just_Select_Celda(intRow, intCol, intRow2, intCol2)
        With objExcel.Selection.Borders(Excel.XlBordersIndex.xlEdgeBottom)
            .LineStyle = If(blnDouble, Excel.XlLineStyle.xlDouble, Excel.XlLineStyle.xlContinuous) : .ColorIndex = 0
            .TintAndShade = 0 : .Weight = If(blnDouble, Excel.XlBorderWeight.xlThick, Excel.XlBorderWeight.xlThin)
        End With
    End Sub
    '/* -- Subrayado TopLine ---------------------------------------------------------------------------------------------------------
    Public Sub Set_TopLine(intRow As Integer, intCol As Integer, Optional intRow2 As Integer = 0, Optional intCol2 As Integer = 0, Optional ByVal blnDouble As Boolean = False)
        ' Mirrors Set_Underline on the top edge of the range.
        Just_Select_Celda(intRow, intCol, intRow2, intCol2)
        With objExcel.Selection.Borders(Excel.XlBordersIndex.xlEdgeTop)
            .LineStyle = If(blnDouble, Excel.XlLineStyle.xlDouble, Excel.XlLineStyle.xlContinuous) : .ColorIndex = 0
            .TintAndShade = 0 : .Weight = If(blnDouble, Excel.XlBorderWeight.xlThick, Excel.XlBorderWeight.xlThin)
        End With
    End Sub
    '/* -- Busca Valor de una Celda de la Hoja1 (xlSheet) y le Quita el Relleno ------------------------------------------------------
    Public Function Get_Value_From_Cell(intRow As Integer, intCol As Integer, Optional blnColor As Boolean = True) As String
        ' An empty cell reads as "" and any other value is converted to trimmed text. Reading also
        ' clears the cell's fill unless blnColor is False.
        Get_Value_From_Cell = If(xlSheet.Cells(intRow, intCol).Value Is Nothing, "", CStr(xlSheet.Cells(intRow, intCol).Value)).Trim
        If blnColor Then Set_Color_Celdas(intRow, intCol, 0, , , Excel.XlPattern.xlPatternNone)
    End Function
    '/* -- Inserta Comentario en una Celda dada --------------------------------------------------------------------------------------
    Public Sub Insertar_Comentario(intRow As Integer, ByVal intcol As Integer, ByRef strCade As String, Optional ByVal blnColor As Boolean = True)
        Dim strCelda As String : strCelda = Get_Celda(intRow, intcol)
        ' The comment is added hidden, then its text is set, and the cell is colour-marked unless
        ' blnColor is False.
        xlSheet.Range(strCelda).AddComment()
        xlSheet.Range(strCelda).Comment.Visible = False
        xlSheet.Range(strCelda).Comment.Text(strCade)
        If blnColor Then Set_Color_Celdas(intRow, intcol, 45)
    End Sub
    '/* Informacion de INFORMATION_SCHEMA sobre Schema,Table o Field ------------------------------------------------------------------
    Public Function Exist_Schema_Table_Field(strSchemaName As String, Optional strTableName As String = "", _
                                             Optional strFieldName As String = "", Optional ByRef cnnX_SQL As SqlConnection = Nothing, Optional strDBName As String = "") As Boolean
        ' The test depends on which names are given. A field name counts rows in COLUMNS by
        ' schema, table and column. A table name alone counts rows in TABLES. Otherwise it counts
        ' rows in SCHEMATA by SCHEMA_NAME.
        Dim strQuery As String, strWhere As String, blnGrabToLast As Boolean, blnTableTest As Boolean
        Dim intScalarValue As Integer, strScalarValue As String, blnErr As Boolean, strMsgErr As String, blnFnd As Boolean
        Dim blnFieldTest As Boolean : blnFieldTest = strFieldName.Length > 0
        '/* Revisa si existe Esquema, Tabla o Campo */
        blnTableTest = Not (blnFieldTest) AndAlso strTableName.Length > 0 : blnGrabToLast = Not (blnFieldTest) AndAlso Not (blnTableTest)
        '/* Arma Query
        strQuery = "SELECT COUNT(*) FROM " & strDBName & If(strDBName.Length > 0, ".", "") & "INFORMATION_SCHEMA." & If(blnFieldTest, "COLUMNS", If(blnTableTest, "TABLES", "SCHEMATA"))
        ' Single quotes in the names are doubled so they stay inside the SQL string literals.
        strWhere = " WHERE " & If(blnGrabToLast, "SCHEMA_NAME", "TABLE_SCHEMA") & "='" & Replace(strSchemaName, "'", "''") & "'" & If(blnTableTest OrElse blnFieldTest, " AND TABLE_NAME='" & Replace(strTableName, "'", "''") & "'", "") &
                               If(blnFieldTest, " AND COLUMN_NAME='" & Replace(strFieldName, "'", "''") & "'", "")
        strQuery &= strWhere
        ' blnErr is passed as False, so a query failure raises an exception to the caller instead
        ' of being reported. The result is True only when the count is exactly 1.
        Do_Execute_Scalar_Int_Str_ConnX(strQuery, intScalarValue, strScalarValue, False, blnErr, strMsgErr, blnFnd, cnnX_SQL)
        Exist_Schema_Table_Field = intScalarValue = 1
    End Function
    '/* Ejecuta Query NONQUERY ---------------------------------------------------------------------------------------------------------------
    Public Sub Do_Execute_NonQuery_ConnX(ByRef strQuerySQL As String, Optional ByRef intTotRecs As Integer = 0, Optional ByRef blnErr As Boolean = False, Optional ByRef strMsgErr As String = "", _
                                       Optional ByRef cnnX_SQL As SqlConnection = Nothing)
        ' cnnX_SQL is ByRef. When it is Nothing it is replaced with cnnSQLConnection1, so a
        ' caller's variable comes back pointing at the shared connection.
        cnnX_SQL = If(cnnX_SQL IsNot Nothing, cnnX_SQL, cnnSQLConnection1)
        cmdSQLCommandExecNOQ = cnnX_SQL.CreateCommand()
        cmdSQLCommandExecNOQ.CommandText = strQuerySQL : cmdSQLCommandExecNOQ.CommandTimeout = intSQLServerTimeout
        ' blnErr works both ways. Passing True asks for errors to be caught and reported through
        ' blnErr and strMsgErr; passing False lets the exception propagate. intTotRecs receives
        ' the rows-affected count.
        If blnErr Then
            blnErr = False
            Try
                intTotRecs = cmdSQLCommandExecNOQ.ExecuteNonQuery()
            Catch ex As Exception
                blnErr = True : strMsgErr = ex.Message
            End Try
        Else
            intTotRecs = cmdSQLCommandExecNOQ.ExecuteNonQuery()
        End If
    End Sub
    '/* Ejecuta Query ESCALAR y Devuelve Valor Str/Int ------------------------------------------------------------------------------------
    Public Sub Do_Execute_Scalar_Int_Str_ConnX(ByRef strQuerySQL As String, ByRef intScalarValue As Integer, ByRef strScalarValue As String, ByVal blnStr As Boolean, Optional ByRef blnErr As Boolean = False, Optional ByRef strMsgErr As String = "", _
                                       Optional ByRef blnFnd As Boolean = False, Optional ByRef cnnX_SQL As SqlConnection = Nothing)
        Dim cmdX_SQL As SqlCommand, objX As Object = Nothing
        ' Follows the same connection fallback and blnErr convention as Do_Execute_NonQuery_ConnX.
        cnnX_SQL = If(cnnX_SQL IsNot Nothing, cnnX_SQL, cnnSQLConnection1)
        cmdX_SQL = cnnX_SQL.CreateCommand()
        cmdX_SQL.CommandText = strQuerySQL : cmdX_SQL.CommandTimeout = intSQLServerTimeout
        If blnErr Then
            blnErr = False
            Try
                objX = cmdX_SQL.ExecuteScalar
            Catch ex As Exception
                blnErr = True : strMsgErr = ex.Message
            End Try
        Else
            objX = cmdX_SQL.ExecuteScalar
        End If
        ' Nothing means the query returned no rows. A NULL value arrives as DBNull and counts as
        ' found. Only the output picked by blnStr is written; the other keeps its value.
        blnFnd = objX IsNot Nothing
        If blnStr Then
            strScalarValue = If(blnFnd, Convert.ToString(objX), "")
        Else
            intScalarValue = If(blnFnd, Convert.ToInt32(objX), 0)
        End If
    End Sub
    '/* Ejecuta Query ESCALAR y Devuelve Valor Decimal ----------------------------------------------------------------------------------
    Public Sub Do_Execute_Scalar_Dcm_ConnX(ByRef strQuerySQL As String, ByRef dcmScalarValue As Decimal, _
                                       Optional ByRef cnnX_SQL As SqlConnection = Nothing)
        Dim cmdX_SQL As SqlCommand, objX As Object = Nothing
        ' There is no error option here, so failures always propagate, and a query with no rows
        ' yields 0.
        cnnX_SQL = If(cnnX_SQL IsNot Nothing, cnnX_SQL, cnnSQLConnection1)
        cmdX_SQL = cnnX_SQL.CreateCommand()
        cmdX_SQL.CommandText = strQuerySQL : cmdX_SQL.CommandTimeout = intSQLServerTimeout
        objX = cmdX_SQL.ExecuteScalar
        dcmScalarValue = If(objX Is Nothing, 0, Convert.ToDecimal(objX))
    End Sub
    ''' <summary>
    ''' Returns DateTime.MinValue (year 1) when the query yields no rows, and
    ''' Get_DateTime_From_Instance checks for that value.
    ''' </summary>
    Public Sub Do_Execute_Scalar_Dtm_ConnX(ByRef strQuerySQL As String, ByRef dtmScalarValue As Date, _
                                       Optional ByRef cnnX_SQL As SqlConnection = Nothing)
        Dim cmdX_SQL As SqlCommand, objX As Object = Nothing
        cnnX_SQL = If(cnnX_SQL IsNot Nothing, cnnX_SQL, cnnSQLConnection1)
        cmdX_SQL = cnnX_SQL.CreateCommand()
        cmdX_SQL.CommandText = strQuerySQL : cmdX_SQL.CommandTimeout = intSQLServerTimeout
        objX = cmdX_SQL.ExecuteScalar
        dtmScalarValue = If(objX Is Nothing, System.DateTime.MinValue, Convert.ToDateTime(objX))
    End Sub
    '/* Ejecuta Query Genera un Objeto DataReader ---------------------------------------------------------------------------------------
    Public Function Do_Execute_Reader_ConnX(ByRef strQuerySQL As String, _
                                       Optional ByRef cnnX_SQL As SqlConnection = Nothing) As SqlDataReader
        Dim cmdX_SQL As SqlCommand
        ' The returned reader is open on the connection. Until it is closed, that connection
        ' cannot run another command unless multiple active result sets are enabled, which is why
        ' Get_Licence_Instance closes it first.
        cnnX_SQL = If(cnnX_SQL IsNot Nothing, cnnX_SQL, cnnSQLConnection1)
        cmdX_SQL = New SqlCommand(strQuerySQL, cnnX_SQL)
        cmdX_SQL.CommandTimeout = intSQLServerTimeout
        Return (cmdX_SQL.ExecuteReader())
    End Function
    '/* Rutina para conversion de Numeros a Cadena con Formato ----------------------------------------------------------------------
    Public Function Get_Number_To_String(dcmValue As Decimal, Optional shrtDecDig As Short = 2, Optional blnDecFixed As Boolean = False, Optional blnComma As Boolean = False) As String
        ' Builds a .NET custom format. Example: comma, 2 decimals, fixed gives "#,##0.00", so
        ' 1234.5 becomes "1,234.50"; not fixed gives "#,##0.##", which becomes "1,234.5".
        ' Invariant culture keeps the comma and period whatever the machine's locale is.
        Dim strFormat As String : strFormat = If(blnComma, "#,#", "") & "#0" & If(shrtDecDig > 0, ".", "") & StrDup(shrtDecDig, If(blnDecFixed, "0"c, "#"c))
        Return dcmValue.ToString(strFormat, System.Globalization.CultureInfo.InvariantCulture)
    End Function
    '/* Rutina para conversion de Numeros a Letras ----------------------------------------------------------------------
    Public Function Num_To_Letra(ByVal dcmImpte As Decimal) As String
        ' Negative amounts are spelled as positive. The currency word stays singular only for
        ' exactly 1, so 1.50 still reads PESOS.
        dcmImpte = Math.Abs(dcmImpte)
        Dim astrUnid() As String, astrDece() As String, astrCene() As String
        Dim strCadAux As String, strMil As String, intCents As Integer
        strMil = If(dcmImpte = System.Decimal.One, "", "S")
        ' Cents are truncated, not rounded: 10.999 becomes 10.99. They are then read from the last
        ' two characters of the formatted text.
        dcmImpte = Math.Truncate(dcmImpte * 100) / 100
        strCadAux = Format(dcmImpte, "###0.00")
        Dim intImpte As Integer, intCen As Integer, intDec As Integer
        intCents = Val(strCadAux.Substring(strCadAux.Length - 2, 2))
        dcmImpte = Int(dcmImpte)
        Dim dcmMillones As Decimal = Int(dcmImpte / 1000000)
        ' Each array starts with an empty entry so a digit can index it directly. Units also cover
        ' 10 to 15. Those teen words lack a leading space, which the line handling 11 to 15 adds.
        strCadAux = "/ UN/ DOS/ TRES/ CUATRO/ CINCO/ SEIS/ SIETE/ OCHO/ NUEVE/ DIEZ/ONCE/DOCE/TRECE/CATORCE/QUINCE"
        astrUnid = strCadAux.Split("/")
        strCadAux = "/ DIEZ/ VEINTE/ TREINTA/ CUARENTA/ CINCUENTA/ SESENTA/ SETENTA/ OCHENTA/ NOVENTA"
        astrDece = strCadAux.Split("/")
        strCadAux = "/ CIENTO/ DOSCIENTOS/ TRESCIENTOS/ CUATROCIENTOS/ QUINIENTOS/ SEISCIENTOS/" & _
                    " SETECIENTOS/ OCHOCIENTOS/ NOVECIENTOS"
        astrCene = strCadAux.Split("/")

        Dim lngBase As Integer, blnMil As Boolean
        Num_To_Letra = If(dcmImpte = System.Decimal.Zero, " CERO", "")
        lngBase = 1000000000
        blnMil = False
        ' Works in three-digit groups from thousands of millions down. blnMil alternates starting
        ' True, so the 10^9 and 10^3 groups get " MIL", and after the 10^6 group comes " MILLON" or
        ' " MILLONES" for all the millions, even when that group is zero. The loop ends as soon as
        ' the remaining amount is zero, but not before the 10^6 group.
        Do While dcmImpte > System.Decimal.Zero OrElse lngBase = 1000000
            blnMil = Not (blnMil)
            ' Example with 1250000.05. The 10^9 group is 0 and adds nothing. The 10^6 group is 1,
            ' which gives " UN" then " MILLON". The 10^3 group is 250, which gives " DOSCIENTOS
            ' CINCUENTA MIL". The amount is then 0 and the loop ends. The result is "UN MILLON
            ' DOSCIENTOS CINCUENTA MIL PESOS 05/100 M.N.".
            intImpte = Convert.ToInt32(Int(dcmImpte / lngBase))
            intCen = intImpte
            If intCen > 0 Then
                intDec = Int(intCen / 100)
                Num_To_Letra &= astrCene(intDec)
                intCen = intCen - (intDec * 100)
                ' A group of exactly 100 drops the last two letters of "CIENTO", leaving "CIEN".
                If intCen = 0 AndAlso intDec = 1 Then
                    Num_To_Letra = Num_To_Letra.Substring(0, Num_To_Letra.Length - 2)
                End If
                If intCen >= 11 AndAlso intCen <= 15 Then
                    Num_To_Letra = Num_To_Letra & " " & astrUnid(intCen)
                Else
                    ' Tens and units are joined with " Y", e.g. 21 gives " VEINTE Y UNO". Exactly
                    ' 10 uses the tens word " DIEZ", and 16 gives " DIEZ Y SEIS".
                    intDec = Int(intCen / 10)
                    Num_To_Letra &= astrDece(intDec)
                    intCen -= intDec * 10
                    Num_To_Letra &= If(intDec > 0 And intCen > 0, " Y", "") & astrUnid(intCen)
                End If
                Num_To_Letra &= If(blnMil, " MIL", "")
            End If
            Num_To_Letra &= If(lngBase = 1000000 AndAlso dcmMillones > 0, " MILLON" & If(dcmMillones > 1, "ES", ""), "")
            dcmImpte -= intImpte * lngBase
            lngBase /= 1000
        Loop
        Num_To_Letra &= " PESO" & strMil & Format(intCents, " 00") & "/100 M.N."
        Num_To_Letra = Num_To_Letra.Trim
    End Function
    '/* Informa que el Proceso fue Abortado ---------------------------------------------------------------------------------------------
    Public Sub Dsply_Process_Aborted(intRow As Integer, intCol As Integer, Optional ByVal intRow2 As Integer = 0, Optional intCol2 As Integer = 0, _
                                     Optional strTit As String = "Reporte ABORTADO")
        ' The whole sheet is shaded with a gray pattern first. The given range then gets a large
        ' bold font and its own colours, and the first cell receives the title wrapped in dots.
        Dim strCelda1 As String, strcelda2 As String
        strCelda1 = Get_Celda(intRow, intCol) : strcelda2 = If(intRow2 > 0 AndAlso intCol2 > 0, Get_Celda(intRow2, intCol2), strCelda1)
        xlSheet.Cells.Select()
        With objExcel.Selection.Interior
            .Pattern = Excel.XlPattern.xlPatternGray16 : .PatternColorIndex = Excel.XlPattern.xlPatternAutomatic
        End With
        xlSheet.Range(strCelda1 & ":" & strcelda2).Select()
        With objExcel.Selection
            .Font.Size = 14 : .Font.Bold = True
            .Font.ColorIndex = 3 : .Interior.ColorIndex = 15
        End With
        xlSheet.Cells.Item(intRow, intCol).Value = "...." & strTit & "...."
    End Sub
    '/* SIN hora hora... OUT: 31 JUL 2006 ----------------------------------------------------------------------------------------------
    Public Function Get_Fecha_String_From_Date(dtmDate As Date) As String
        ' The Spanish month abbreviation is cut from a 36-character string at offset (month − 1) ×
        ' 3; e.g. month 9 gives offset 24, "SEP". The day is zero-padded to two digits and the
        ' year to four.
        Dim intConsDay As Integer = dtmDate.Day, intConsMonth As Integer = dtmDate.Month, intConsYear As Integer = dtmDate.Year
        Get_Fecha_String_From_Date = ""
        If intConsMonth > 0 AndAlso intConsMonth < 13 Then
            Get_Fecha_String_From_Date = ("ENEFEBMARABRMAYJUNJULAGOSEPOCTNOVDIC").Substring((intConsMonth - 1) * 3, 3)
            Get_Fecha_String_From_Date = Format(intConsDay, "00") & " " & Get_Fecha_String_From_Date & " " & Format(intConsYear, "0000")
        End If
    End Function
    '/* Dropea Tabla(s) Temporal(es) o Indice(s) de Temporales -----------------------------------------------------------------------------
    Public Sub Drop_TempTable(strTable As String, Optional strIndex As String = "", Optional ByVal blnCad As Boolean = False, Optional ByVal blnDblGato As Boolean = False)
        Dim strQuery As String, strTbl As String, intPos As Integer, intScalarValue As Integer
        Dim blnErr As Boolean, strMsgErr As String
        ' A single "#" names local temporary tables and "##" global ones. All drops run on
        ' cnnSQLConnection1, the session where local temporary tables are visible.
        Dim strTmp As String = "#" & If(blnDblGato, "#", "")
        '/* Tabla Master */
        If strIndex.Length > 0 Then
            strQuery = "DROP INDEX " & strIndex & " ON " & strTmp & strTable : intScalarValue = 0 : blnErr = False : strMsgErr = ""
            ' The index, when one is named, is dropped before any table.
            Do_Execute_NonQuery_ConnX(strQuery, intScalarValue, blnErr, strMsgErr)
        End If
        '/* Tablas Tmp */
        If blnCad Then
            ' With blnCad, strTable is a list of names each ending in a backslash, e.g. "A\B\"
            ' drops #Temp_A and #Temp_B. A last name without a backslash makes IndexOf return −1,
            ' and Substring then throws.
            Do While strTable.Length > 0
                intPos = strTable.IndexOf("\")
                strTbl = strTable.Substring(0, intPos) : strTable = strTable.Substring(intPos + 1)
                strQuery = "DROP TABLE " & strTmp & "Temp_" & strTbl : intScalarValue = 0 : blnErr = False : strMsgErr = ""
                Do_Execute_NonQuery_ConnX(strQuery, intScalarValue, blnErr, strMsgErr)
            Loop
        Else
            strQuery = "DROP TABLE " & strTmp & strTable : intScalarValue = 0 : blnErr = False : strMsgErr = ""
            ' blnErr is passed as False, so a failing DROP, such as dropping a table that does not
            ' exist, raises to the caller.
            Do_Execute_NonQuery_ConnX(strQuery, intScalarValue, blnErr, strMsgErr)
        End If
    End Sub
    '*----------------------------------------------------------------------------------------------------------*
    '* Funciones para Copy Right y control de la Licencia por Lote de la Instancia
    '*   1.- Get_Licence_GUID: En SQL service_broker_guid en sys.databases de msdb
    '*   2.- Get_CopyRight_Code: IN: 2 Codigos >> OUT: Codigo CopyRight
    '*   3.- Get_Date_From_Internet: Fecha de Internet
    '*   4.- Get_DateTime_From_Instance: Obtiene Date/Time de la Maquina donde esta la Instancia
    '*   5.- Get_Info_Reps_Lote: Cadena Binaria de Reps, NumLote y Fechas de Compra/Vencimiento de la Licencia
    '*----------------------------------------------------------------------------------------------------------*
    '/* Obtiene el GUID de la Licencia desde la Instancia -------------------------------------------------------------------------------
    Public Function Get_Licence_GUID(ByRef cnnX_SQL As SqlConnection) As String
        ' Reads msdb's service_broker_guid as text through the scalar helper on the given
        ' connection, then upper-cases it.
        Dim strQuery As String = "SELECT service_broker_guid from sys.databases WHERE (name=N'msdb')"
        Dim strGUID As String = ""
        Dim strIni As String, strFin As String
        Dim intScalarValue As Integer = 0
        Do_Execute_Scalar_Int_Str_ConnX(strQuery, intScalarValue, strGUID, True, , , , cnnX_SQL)
        strGUID = strGUID.ToUpper.Trim
        ' A 36-character GUID is rearranged into the reversed last 8 characters, characters 8–23,
        ' the reversed first 8 characters and characters 24–27. For
        ' "AAAAAAAA-BBBB-CCCC-DDDD-EEEEFFFFFFFF" that gives the reversed F block,
        ' "-BBBB-CCCC-DDDD-", the reversed A block, then "EEEE". Any other length is returned
        ' unchanged.
        If Len(strGUID) = 36 Then
            strIni = strGUID.Substring(0, 8)
            strFin = strGUID.Substring(28, 8)
            strGUID = StrReverse(strFin) & strGUID.Substring(8, 16) & StrReverse(strIni) & strGUID.Substring(24, 4)
        End If
        Return strGUID
    End Function
    '/* Obtiene la Fecha desde un Servidor de Tiempo en Internet ------------------------------------------------------------------------
    Public Function Get_Date_From_Internet(ByRef blnDateFromI As Boolean, dtmFecBck As Date) As Date
        Dim astrServers() As String
        Dim strServers As String = "utcnist.colorado.edu"
        ' The host list is a "/"-separated string. The same variable is reused further down to
        ' hold the date field of the reply.
        astrServers = strServers.Split("/"c)
        Dim intCont As Integer
        Dim intTop As Integer = UBound(astrServers)
        Dim dtmFecha As Date
        Dim strResp As String = String.Empty
        dtmFecha = dtmFecBck
        ' The flag starts False and the backup date is returned unless some server answers with a
        ' usable date.
        blnDateFromI = False
        Dim srReader As IO.StreamReader
        Dim astrParts() As String
        For intCont = 0 To intTop
            Try
                ' Connects to TCP port 13 (the Daytime protocol) and reads the whole reply, which
                ' the server sends before closing. Any connection or read error counts as an empty
                ' reply.
                srReader = New IO.StreamReader(New System.Net.Sockets.TcpClient(astrServers(intCont), 13).GetStream())
                strResp = srReader.ReadToEnd()
                srReader.Close()
            Catch ex As Exception
                strResp = String.Empty
            End Try
            If strResp.Length > 0 Then
                astrParts = strResp.Trim.Split(" "c)
                ' The second space-separated field must be 8 characters in "YY-MM-DD" shape, and
                ' the year is taken as 2000 + YY.
                If UBound(astrParts) >= 1 AndAlso astrParts(1).Trim.Length = 8 Then
                    strServers = astrParts(1).Trim
                    Try
                        ' The month slice takes four characters, "MM-D", and Val stops at the
                        ' dash, so only the month digits count. Setting intCont to intTop makes
                        ' the For loop end after this server.
                        dtmFecha = DateSerial(2000 + Val(strServers.Substring(0, 2)), Val(strServers.Substring(3, 4)), Val(strServers.Substring(6, 2)))
                        blnDateFromI = True
                        intCont = intTop
                    Catch ex As Exception
                        dtmFecha = dtmFecBck
                    End Try
                End If
            End If
        Next
        Return dtmFecha
    End Function
    '/* Obtiene Date/Time de la Maquina donde esta la Instancia -------------------------------------------------------------------------
    Public Function Get_DateTime_From_Instance(ByRef cnnX_SQL As SqlConnection) As Object
        ' GETDATE returns the instance machine's local time. If the query yields no rows, year 1
        ' comes back and the local Date.Today is used instead. The result is returned as Object,
        ' so callers convert it with CDate.
        Dim strQuery As String = "SELECT GETDATE()"
        Dim dtmFecha As Date
        Do_Execute_Scalar_Dtm_ConnX(strQuery, dtmFecha, cnnX_SQL)
        dtmFecha = If(Year(dtmFecha) = 1, Date.Today, dtmFecha)
        Return dtmFecha
    End Function
    '/* Obtiene Cadena Binaria de Reps, Num. de Lote y Fechas de la Licencia desde el Codigo de Lote ------------------------------------
    Public Function Get_Info_Reps_Lote(ByVal strRepsLoteCode As String, ByRef strCadeRepsBin As String, ByRef strNumLote As String, ByRef dtmFecCompra As Date, ByRef dtmFecVence As Date) As Boolean
        ' Decodes a lot code after stripping its first and last characters. The code must then
        ' hold six dash-terminated parts and a final part 2 or 3 characters long. On any other
        ' shape the function returns False and leaves the defaults: 80 zeros, an empty lot number
        ' and MinValue dates.
        Dim intCont As Integer, astrBase32(7) As String, intPos2 As Integer, strCar1 As String, intChr As Integer
        Dim strCade As String
        '/* Default */
        strCadeRepsBin = StrDup(80, "0") : strNumLote = "" : dtmFecCompra = System.DateTime.MinValue : dtmFecVence = System.DateTime.MinValue
        ' The input must have at least two characters, otherwise Substring throws.
        strRepsLoteCode = strRepsLoteCode.Substring(1, strRepsLoteCode.Length - 2)
        Get_Info_Reps_Lote = True
        For intCont = 1 To 6
            astrBase32(intCont) = ""
            intPos2 = strRepsLoteCode.IndexOf("-")
            If intPos2 > -1 Then
                astrBase32(intCont) = strRepsLoteCode.Substring(0, intPos2) : strRepsLoteCode = strRepsLoteCode.Substring(intPos2 + 1)
            Else
                Get_Info_Reps_Lote = False : intPos2 = 6
            End If
        Next
        ' The "2/3" lookup accepts only a final part of length 2 or 3.
        Get_Info_Reps_Lote = Get_Info_Reps_Lote AndAlso ("2/3").IndexOf(strRepsLoteCode.Length.ToString) > -1
        astrBase32(7) = If(Get_Info_Reps_Lote, strRepsLoteCode, "")
        If Get_Info_Reps_Lote Then
            strCadeRepsBin = ""
            For intPos2 = 1 To 5
                strCade = ""
                For intCont = 1 To astrBase32(intPos2).Length
                    ' Each character is a base-32 digit: "0"–"9" map to 0–9 and "A" upward map to
                    ' 10 upward (Asc − 55). Each digit becomes 5 binary bits.
                    strCar1 = astrBase32(intPos2).Substring(intCont - 1, 1) : intChr = If(Asc(strCar1) > 64, Asc(strCar1) - 55, CInt(strCar1))
                    strCar1 = Decimal_To_Binary(intChr) : strCar1 = strCar1.PadLeft(5, "0") : strCade &= strCar1.Substring(strCar1.Length - 5)
                Next
                ' Each of the first five parts is padded or cut to exactly 16 bits, giving 80
                ' bits. Example: "1F" gives "00001" and "01111", padded to "0000101111000000". A
                ' part longer than three characters loses its bits beyond 16.
                strCadeRepsBin &= strCade.PadRight(16, "0").Substring(0, 16)
            Next
            strCadeRepsBin = strCadeRepsBin.PadRight(80, "0").Substring(0, 80)
            '/* Número de Lote -----------------------------------------------------------------------------------------------------------------------
            '*   AÑOMESDIA (8 Digitos) + 2 DIGITOS de SERIE
            strNumLote = Base32_To_Decimal(astrBase32(6))
            ' Part 6 becomes 6 decimal digits and part 7 becomes 4, both left-padded or cut from
            ' the left. The 10 digits are split as 8, a dash and 2.
            strNumLote = strNumLote.PadLeft(6, "0") : strNumLote = strNumLote.Substring(strNumLote.Length - 6)
            strCar1 = Base32_To_Decimal(astrBase32(7))
            strCar1 = strCar1.PadLeft(4, "0") : strCar1 = strCar1.Substring(strCar1.Length - 4)
            strNumLote &= strCar1
            strNumLote = strNumLote.Substring(0, 8) & "-" & strNumLote.Substring(8, 2)
            '/* Fecha de Compra ----------------------------------------------------------------------------------------------------------------------
            dtmFecCompra = DateSerial(Val(strNumLote.Substring(0, 4)), Val(strNumLote.Substring(4, 2)), Val(strNumLote.Substring(6, 2)))
            ' The first 8 digits are read as year, month and day. Expiry adds intTotDiasLicence
            ' days to that date, so the global has to be set before this call.
            dtmFecVence = dtmFecCompra.AddDays(intTotDiasLicence)
        End If
    End Function
    '/* Devuelve la Conversion de Decimal a Binario -------------------------------------------------------------------------------------------
    Public Function Decimal_To_Binary(intDecimal As Integer) As String
        ' Finds the highest set bit by testing powers of two from 2^30 downward and suppresses
        ' leading zeros; 0 or a negative value returns "0". Example: 5 gives "101".
        Dim intPot As Integer = 1073741824, blnFnd As Boolean
        Decimal_To_Binary = If(intDecimal > 0, "", "0")
        intPot = If(intDecimal > 0, intPot, 0)
        Do While intPot >= 1
            blnFnd = Int(intDecimal / intPot) = 1
            Decimal_To_Binary &= If(blnFnd OrElse Decimal_To_Binary.Length > 0, If(blnFnd, "1", "0"), "")
            ' Halving 1 gives 0.5, which converts back to Integer 0 under banker's rounding and
            ' ends the loop.
            intDecimal -= If(blnFnd, intPot, 0) : intPot /= 2
        Loop
    End Function
    '/* Devuelve la Conversion de una Cadena en Base 32 a su Valor Decimal
    Public Function Base32_To_Decimal(strCadBase32 As String) As Integer
        ' Reads digits from the right with weights 1, 32, 1024 and so on, using the same digit
        ' mapping as Get_Info_Reps_Lote. Example: "1F" gives 15 + 1×32 = 47. Lowercase letters map
        ' above 31, and an empty string gives 0.
        Dim strCar As String, intPot As Integer = 1, intDig As Integer : Base32_To_Decimal = 0
        Do While strCadBase32.Length > 0
            strCar = strCadBase32.Substring(strCadBase32.Length - 1)
            strCadBase32 = strCadBase32.Substring(0, strCadBase32.Length - 1)
            intDig = If(Asc(strCar) > 64, Asc(strCar) - 55, CInt(strCar))
            Base32_To_Decimal += intDig * intPot
            intPot *= 32
        Loop
    End Function
    '/* Muestra Detalle de la Licencia y los Reps/Procs Autorizados en el ListView ---------------------------------------------------
    Public Sub Set_Info_Licence(ByRef lstvLicence As ListView)
        Dim intDiasExpira As Integer, intCont As Integer, intCont2 As Integer, strCade As String
        Dim lviItem As ListViewItem, ItemX As ListViewItem.ListViewSubItem, intReps As Integer
        Dim intBit1_80 As Integer
        '/* DIAS X EXPIRAR */
        intDiasExpira = dtmFecVenceLicence.Subtract(dtmFecTodayLicence).Days : intDiasExpira = Math.Max(0, intDiasExpira)
        ' Items 3 to 9 of the ListView must already exist with a second column, because only their
        ' texts are overwritten here.
        With lstvLicence.Items
            .Item(3).SubItems(1).Text = strSQLInstanceName
            .Item(4).SubItems(1).Text = strLicenceGUID
            .Item(5).SubItems(1).Text = strCopyRightCode
            .Item(6).SubItems(1).Text = strNumLoteLicence
            .Item(7).SubItems(1).Text = Get_Fecha_String_From_Date(dtmFecCompraLicence)
            .Item(8).SubItems(1).Text = intDiasExpira.ToString
            .Item(9).SubItems(1).Text = Get_Fecha_String_From_Date(dtmFecVenceLicence)
        End With
        '/* Elimina Reps Previos de ListView */
        For intCont = lstvLicence.Items.Count To 11 Step -1
            ' Removing from the last item down to the 11th keeps the first ten fixed rows and
            ' drops report rows from any earlier call.
            lstvLicence.Items.RemoveAt(intCont - 1)
        Next
        intCont2 = 0
        For intCont = 1 To aintNumRepProc.Count()
            intReps = aintNumRepProc(intCont - 1)
            ' Maps a report number to a bit position: its hundreds block minus one, times 16, plus
            ' its last two digits. Example: 203 gives 1×16 + 3 = 19, and 101 gives 1. Numbers
            ' below 100 come out negative and are skipped by the range check.
            intBit1_80 = CInt(Int(((intReps - 100) / 100)) * 16 + intReps - (Int(intReps / 100) * 100))
            If intBit1_80 >= 1 AndAlso intBit1_80 <= 80 AndAlso strGlobalCadeRepsBin.Substring(intBit1_80 - 1, 1) = "1" Then
                intCont2 += 1
                strCade = intReps.ToString & Space(3) & astrDscRepProc(intCont - 1)
                ItemX = New ListViewItem.ListViewSubItem
                ItemX.Text = strCade : ItemX.ForeColor = Color.DarkOliveGreen
                lviItem = New ListViewItem
                ' Only the first authorised report row carries the "Reps/Procs" label.
                ' UseItemStyleForSubItems is False so the subitem's own colour shows.
                lviItem.Text = If(intCont2 = 1, "Reps/Procs", "")
                lviItem.UseItemStyleForSubItems = False : lviItem.SubItems.Add(ItemX)
                lstvLicence.Items.Add(lviItem)
            End If
        Next
        ' When no report is authorised, a single red "* NINGUNO *" row is added instead.
        If intCont2 = 0 Then
            ItemX = New ListViewItem.ListViewSubItem
            ItemX.Text = "* NINGUNO *" : ItemX.ForeColor = Color.DarkRed
            lviItem = New ListViewItem
            lviItem.Text = "Reps/Procs" : lviItem.UseItemStyleForSubItems = False
            lviItem.SubItems.Add(ItemX) : lstvLicence.Items.Add(lviItem)
        End If
    End Sub

End Module
