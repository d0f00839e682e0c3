' Stand-in for SQL Server: writes the TDS tokens of a reply (MS-TDS 2.2.7): ENVCHANGE, LOGINACK, ERROR,
' COLMETADATA, ROW and DONE, with PostgreSQL's values typed as SQL Server types them.
Imports System.IO
Imports Npgsql

Public Class TokenWriter

    ' TDS types that the stand-in answers with.
    Private Const IntN As Byte = &H26, FltN As Byte = &H6D, BitN As Byte = &H68, DateTimN As Byte = &H6F, GuidType As Byte = &H24, NVarChar As Byte = &HE7
    ' SQL_Latin1_General_CP1_CI_AS
    Private Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Private Shared ReadOnly Base1900 As New Date(1900, 1, 1)

    Private ReadOnly msOut As New MemoryStream
    Private ReadOnly bwOut As New BinaryWriter(msOut, Encoding.Unicode)

    Public Function ToArray() As Byte()
        bwOut.Flush()
        Return msOut.ToArray
    End Function

    Private Sub B_VarChar(strText As String)
        bwOut.Write(CByte(strText.Length))
        bwOut.Write(Encoding.Unicode.GetBytes(strText))
    End Sub

    ''' <summary>ENVCHANGE with text values: 1 database, 2 language, 4 packet size.</summary>
    Public Sub EnvChange_Text(bytType As Byte, strNew As String, strOld As String)
        bwOut.Write(CByte(&HE3))
        bwOut.Write(CUShort(3 + 2 * (strNew.Length + strOld.Length)))
        bwOut.Write(bytType)
        B_VarChar(strNew)
        B_VarChar(strOld)
    End Sub

    Public Sub EnvChange_Collation()
        bwOut.Write(CByte(&HE3))
        bwOut.Write(CUShort(3 + Collation.Length))
        bwOut.Write(CByte(7))
        bwOut.Write(CByte(Collation.Length))
        bwOut.Write(Collation)
        bwOut.Write(CByte(0))
    End Sub

    ''' <summary>LOGINACK for TDS 7.4, version 14.0.1000.</summary>
    Public Sub LoginAck()
        Dim strName As String = "SQL Server stand-in"
        bwOut.Write(CByte(&HAD))
        bwOut.Write(CUShort(1 + 4 + 1 + strName.Length * 2 + 4))
        bwOut.Write(CByte(1))
        bwOut.Write(New Byte() {&H74, 0, 0, 4})
        B_VarChar(strName)
        bwOut.Write(New Byte() {14, 0, 3, 232})
    End Sub

    Public Function Error_(intNumber As Integer, strMessage As String, Optional bytClass As Byte = 16) As TokenWriter
        Dim strServer As String = Environment.MachineName
        bwOut.Write(CByte(&HAA))
        bwOut.Write(CUShort(4 + 1 + 1 + 2 + strMessage.Length * 2 + 1 + strServer.Length * 2 + 1 + 4))
        bwOut.Write(intNumber)
        bwOut.Write(CByte(1))
        bwOut.Write(bytClass)
        bwOut.Write(CUShort(strMessage.Length))
        bwOut.Write(Encoding.Unicode.GetBytes(strMessage))
        B_VarChar(strServer)
        B_VarChar("")
        ' The line number is always 1 and the procedure name empty, whereas SQL Server reports the
        ' line of the batch that raised the error.
        bwOut.Write(1)
        Return Me
    End Function

    Public Function Done(usStatus As UShort, lngRows As Long) As TokenWriter
        bwOut.Write(CByte(&HFD))
        bwOut.Write(usStatus)
        ' CurCmd is always 0xC1, the code SQL Server gives SELECT, whatever the statement was; SQL
        ' Server sets it for each statement.
        bwOut.Write(CUShort(&HC1))
        bwOut.Write(lngRows)
        Return Me
    End Function

    ''' <summary>Writes COLMETADATA for the reader's columns and returns their TDS types.</summary>
    Public Function ColMetadata(rdrX As NpgsqlDataReader) As Integer()
        Dim aintTypes(rdrX.FieldCount - 1) As Integer
        bwOut.Write(CByte(&H81))
        bwOut.Write(CUShort(rdrX.FieldCount))
        For intCol As Integer = 0 To rdrX.FieldCount - 1
            bwOut.Write(0)
            ' Flags 1 marks every column as nullable without asking the reader, whereas SQL Server
            ' sets the flags column by column.
            bwOut.Write(CUShort(1))
            Dim typX As Type = rdrX.GetFieldType(intCol)
            Select Case True
                Case typX Is GetType(Integer), typX Is GetType(Long), typX Is GetType(Short)
                    aintTypes(intCol) = IntN
                    bwOut.Write(IntN)
                    bwOut.Write(CByte(If(typX Is GetType(Long), 8, If(typX Is GetType(Short), 2, 4))))
                Case typX Is GetType(Double), typX Is GetType(Single), typX Is GetType(Decimal)
                    ' numeric comes as float: the program reads amounts with GetDouble.
                    aintTypes(intCol) = FltN
                    bwOut.Write(FltN)
                    bwOut.Write(CByte(8))
                Case typX Is GetType(Boolean)
                    aintTypes(intCol) = BitN
                    bwOut.Write(BitN)
                    bwOut.Write(CByte(1))
                Case typX Is GetType(Date), typX Is GetType(DateTimeOffset)
                    aintTypes(intCol) = DateTimN
                    bwOut.Write(DateTimN)
                    bwOut.Write(CByte(8))
                Case typX Is GetType(Guid)
                    aintTypes(intCol) = GuidType
                    bwOut.Write(GuidType)
                    bwOut.Write(CByte(16))
                Case Else
                    ' Text, as nvarchar(max): its values go in chunks (PLP).
                    aintTypes(intCol) = NVarChar
                    bwOut.Write(NVarChar)
                    bwOut.Write(UShort.MaxValue)
                    bwOut.Write(Collation)
            End Select
            B_VarChar(rdrX.GetName(intCol))
        Next
        Return aintTypes
    End Function

    Public Sub Row(rdrX As NpgsqlDataReader, aintTypes As Integer())
        bwOut.Write(CByte(&HD1))
        For intCol As Integer = 0 To aintTypes.Length - 1
            Dim blnNull As Boolean = rdrX.IsDBNull(intCol)
            Select Case aintTypes(intCol)
                Case NVarChar
                    If blnNull Then
                        bwOut.Write(ULong.MaxValue)
                    Else
                        Dim abytText As Byte() = Encoding.Unicode.GetBytes(Convert.ToString(rdrX.GetValue(intCol), Globalization.CultureInfo.InvariantCulture))
                        bwOut.Write(CULng(abytText.Length))
                        If abytText.Length > 0 Then
                            bwOut.Write(abytText.Length)
                            bwOut.Write(abytText)
                        End If
                        bwOut.Write(0)
                    End If
                Case Else
                    If blnNull Then
                        bwOut.Write(CByte(0))
                    Else
                        Write_Fixed(aintTypes(intCol), rdrX.GetValue(intCol))
                    End If
            End Select
        Next
    End Sub

    Private Sub Write_Fixed(intType As Integer, objValue As Object)
        Select Case intType
            Case IntN
                Select Case True
                    Case TypeOf objValue Is Long : bwOut.Write(CByte(8)) : bwOut.Write(CLng(objValue))
                    Case TypeOf objValue Is Short : bwOut.Write(CByte(2)) : bwOut.Write(CShort(objValue))
                    Case Else : bwOut.Write(CByte(4)) : bwOut.Write(CInt(objValue))
                End Select
            Case FltN
                bwOut.Write(CByte(8))
                bwOut.Write(Convert.ToDouble(objValue))
            Case BitN
                bwOut.Write(CByte(1))
                bwOut.Write(CByte(If(CBool(objValue), 1, 0)))
            Case DateTimN
                ' Days from 1900-01-01, then the time of day in 1/300 s.
                Dim dtmX As Date = If(TypeOf objValue Is DateTimeOffset, CType(objValue, DateTimeOffset).DateTime, CDate(objValue))
                bwOut.Write(CByte(8))
                bwOut.Write(CInt((dtmX.Date - Base1900).TotalDays))
                bwOut.Write(CUInt(Math.Round(dtmX.TimeOfDay.TotalMilliseconds * 0.3)))
            Case GuidType
                bwOut.Write(CByte(16))
                bwOut.Write(CType(objValue, Guid).ToByteArray())
        End Select
    End Sub

End Class
