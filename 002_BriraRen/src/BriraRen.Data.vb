' Implements the record operations of a file-based table store: listing an index's fields,
' rebuilding secondary indexes, counting and reading records through an index, and writing and
' deleting records. Each table has a data file of compressed records and index files of
' fixed-width entries. Each entry holds a key, a 10-digit data offset, a 10-digit compressed size
' and a carriage return, so slot number times entry width gives an entry's byte position. Every
' public method takes a read or write lock through MfnLockTableInfoFlag and releases it in
' Finally, and the release's result becomes the return value. DataSelectCount finds the range of
' matching slots that DataSelect then walks, and DataDelete removes the record that DataSelect
' left current. Table flag characters 8 and 10 carry change and unsorted notices between these
' calls.
Option Strict Off
Option Explicit On

Imports System.IO

Partial Public Class BriraRen
	Implements IDisposable

	'=== Index=====================================================================================================

	''' <summary>
	''' Returns the field names of an index as selection items with empty search values.
	''' </summary>
	Public Function IndexFieldInfoGet(ByVal VstrTableName As String, ByVal VshtIndexNumber As UInt16, ByRef RstcIndexSelectInfo() As SelectInfo) As Boolean

		' Records that the lock was taken, so Finally releases only a lock this call holds.
		Dim blnSetInf As Boolean = False
		Dim strDatFileName As String = ""
		Dim strIdxFileName As String = ""
		Dim strTableFlag As String = ""

		IndexFieldInfoGet = False
		' The output starts as Nothing, so a failure leaves no stale array with the caller.
		RstcIndexSelectInfo = Nothing
		Try
			If Not (MfnLockTableInfoFlag(VstrTableName, ERW_TABLE.EWT_READ, True)) Then
				Exit Try
			End If
			blnSetInf = True
			MsbInit("IndexFieldInfoGet")
			' A blank slot reports ERR_INDEX_NOT_EXIST, a number past the table's last slot
			' ERR_TABLE_NOT_EXIST.
			If Not (MfnCheckTableIndex(VstrTableName, VshtIndexNumber, strDatFileName, strIdxFileName, strTableFlag, False)) Then
				Exit Try
			End If
			If Not (GetIndexFieldInfo(strIdxFileName)) Then
				Exit Try
			End If
			ReDim RstcIndexSelectInfo(MarlIndexItem.Count - 1)
			For intItem As Integer = 0 To MarlIndexItem.Count - 1
				' The first 50 positions of each item loaded into MarlIndexItem are taken as the
				' field name, and Trim drops its padding.
				RstcIndexSelectInfo(intItem).strFiledName = Trim(MidB(MarlIndexItem(intItem), 1, 50))
				RstcIndexSelectInfo(intItem).strFindStr = ""
			Next

			MstrErrCode = ERR_STATUS.NO_ERR
			IndexFieldInfoGet = True

		Catch ExErr As Exception
			' Any exception becomes ERR_SYSTEM, and the exception itself is kept in MstrExErr.
			MstrErrCode = ERR_STATUS.ERR_SYSTEM
			MstrExErr = ExErr
		Finally
			If blnSetInf Then
				' The return value is whatever the release returns when it is given the result so
				' far.
				IndexFieldInfoGet = MfnLockTableInfoFlagFinally(VstrTableName, ERW_TABLE.EWT_READ, False, IndexFieldInfoGet)
			End If
		End Try

	End Function

	''' <summary>
	''' Rebuilds a secondary index from the records listed in index 0, sorts it and clears its sort
	''' flag. Index number 0 rebuilds every secondary index of the table.
	''' </summary>
	Public Function RemakeExIndex(ByVal VstrTableName As String, ByVal VshtIndexNumber As UInt16, Optional ByVal VblnConvertFlg As Boolean = False) As Boolean

		Dim blnSetInf As Boolean = False
		Dim fioAmsIdxRead As FileStream = Nothing
		Dim sbAmsTD As StreamWriter = Nothing
		' Holds the 20-character offset-and-size tail of each index-0 entry, in index-0 file
		' order.
		Dim arlPosSiz As New List(Of String)
		Dim bytRead() As Byte
		Dim shtIdx As UShort
		Dim strDatFileName As String = ""
		Dim strIdxFileName As String = ""
		Dim strTableFlag As String = ""
		Dim strReadData As String
		Dim strIndex As String = ""

		RemakeExIndex = False
		Try
			If Not (MfnLockTableInfoFlag(VstrTableName, ERW_TABLE.EWT_WRITE, True)) Then
				Exit Try
			End If
			blnSetInf = True
			' Clears the write state, whose field layout is loaded below for the key building.
			MsbInit("RemakeExIndex")
			' Index 0 is checked first to get the data file name and the primary index, which
			' serves as the list of live records.
			If Not (MfnCheckTableIndex(VstrTableName, 0, strDatFileName, strIdxFileName, strTableFlag, VblnConvertFlg)) Then
				Exit Try
			End If
			If Not (MfnGetFieldInfo(strDatFileName, MhtWriteFiledOffset, MhtWriteFiledSize, MhtWriteFiledPrimaryKey, MlngWriteDataSize)) Then
				Exit Try
			End If
			' Sets MlngIdxDataSize to index 0's key width, which fixes the entry width read below.
			If Not (GetIndexFieldSize(strIdxFileName)) Then
				Exit Try
			End If
			' Offset and size (10 + 10) of every live record, as index 0 lists them.
			fioAmsIdxRead = New FileStream(MstrBriraRenPath & strIdxFileName & IDXDATA_EXT, FileMode.Open, FileAccess.Read)
			' Entry width is the key width plus 10 + 10 digits plus a one-byte terminator; with a
			' 30-byte key each read takes 51 bytes.
			bytRead = New Byte((MlngIdxDataSize + 10 + 10 + 1) - 1) {}
			' The loop stops at the first short read, so a trailing partial entry is ignored.
			While fioAmsIdxRead.Read(bytRead, 0, bytRead.Length) = bytRead.Length
				' The key is skipped; only the offset and size digits just after it are kept.
				arlPosSiz.Add(MidB(DEF_Encoding.GetString(bytRead), MlngIdxDataSize + 1, 20))
			End While
			fioAmsIdxRead.Close()

			' Index number 0 means every secondary index, so the walk starts at slot 1 and index 0
			' itself is never rebuilt here.
			shtIdx = IIf(VshtIndexNumber = 0, 1, VshtIndexNumber)
			Do
				If Not (MfnCheckTableIndex(VstrTableName, shtIdx, strDatFileName, strIdxFileName, strTableFlag, VblnConvertFlg)) Then
					' Rebuilding all skips blank slots and ends after the table's last slot.
					If VshtIndexNumber <> 0 OrElse (MstrErrCode <> ERR_STATUS.ERR_TABLE_NOT_EXIST AndAlso MstrErrCode <> ERR_STATUS.ERR_INDEX_NOT_EXIST) Then
						Exit Try
					End If
					If MstrErrCode = ERR_STATUS.ERR_TABLE_NOT_EXIST Then
						Exit Do
					End If
				Else
					' Loads this secondary index's key fields and width; MakeSearchIndexFieldInfo
					' builds keys from them and the sort below uses the width.
					If Not (GetIndexFieldInfo(strIdxFileName)) Then
						Exit Try
					End If
					fioAmsIdxRead = New FileStream(MstrBriraRenPath & strDatFileName & TBLDATA_EXT, FileMode.Open, FileAccess.Read)
					' The single temporary file is created fresh (append False), so leftovers from
					' an earlier run are overwritten.
					sbAmsTD = New StreamWriter(MstrBriraRenPath & IDXDATA_TMP, False, DEF_Encoding)
					For Each strPosSiz As String In arlPosSiz
						' Offset is tail characters 1-10 and size 11-20; for the tail
						' "00000004000000000057" this reads 57 bytes at offset 400.
						bytRead = New Byte((CLng(MidB(strPosSiz, 11, 10))) - 1) {}
						fioAmsIdxRead.Seek(CLng(MidB(strPosSiz, 1, 10)), SeekOrigin.Begin)
						fioAmsIdxRead.Read(bytRead, 0, bytRead.Length)
						strReadData = ""
						' Records are stored compressed; keys are cut from the decompressed text.
						If Not (MfnDecompressData(bytRead, strReadData)) Then
							Exit Try
						End If
						If Not (MakeSearchIndexFieldInfo(strReadData, strIndex)) Then
							Exit Try
						End If
						' Each entry is the new key, the unchanged offset-and-size tail and a Cr,
						' in index-0 order until the sort below.
						sbAmsTD.Write(strIndex & strPosSiz & ControlChars.Cr)
					Next
					fioAmsIdxRead.Close()
					sbAmsTD.Close()
					' The old index is deleted before the move, so between these two steps the
					' index file does not exist.
					System.IO.File.Delete(MstrBriraRenPath & strIdxFileName & IDXDATA_EXT)
					System.IO.File.Move(MstrBriraRenPath & IDXDATA_TMP, MstrBriraRenPath & strIdxFileName & IDXDATA_EXT)
					If Not (IndexSortWrite(strIdxFileName, MlngIdxDataSize + 10 + 10 + 1)) Then
						Exit Try
					End If
					' Character 10 set to "0" marks this index as sorted; DataSelectCount sorts an
					' index whose character 10 is "1".
					If Not (MfnSetTableInfoFlag(VstrTableName, shtIdx, 10, "0")) Then
						Exit Try
					End If
				End If
				' A single index number ends after one pass; number 0 goes on to the next slot.
				If VshtIndexNumber <> 0 Then
					Exit Do
				End If
				shtIdx = shtIdx + 1
			Loop

			MstrErrCode = ERR_STATUS.NO_ERR
			RemakeExIndex = True

		Catch ExErr As Exception
			MstrErrCode = ERR_STATUS.ERR_SYSTEM
			MstrExErr = ExErr
		Finally
			If blnSetInf Then
				RemakeExIndex = MfnLockTableInfoFlagFinally(VstrTableName, ERW_TABLE.EWT_WRITE, False, RemakeExIndex)
			End If
			If Not IsNothing(fioAmsIdxRead) Then
				fioAmsIdxRead.Close()
				fioAmsIdxRead.Dispose()
			End If
			If Not IsNothing(sbAmsTD) Then
				sbAmsTD.Close()
				sbAmsTD.Dispose()
			End If
			' Runs on every exit; after a successful move the temporary file no longer exists.
			System.IO.File.Delete(MstrBriraRenPath & IDXDATA_TMP)
		End Try

	End Function

	'=== Read=====================================================================================================

	''' <summary>
	''' Reads one record through an index. FIRST and LAST search the index as DataSelectCount does;
	''' NEXT and PREV step from the current record within the range found. For COMP_NEQ the range
	''' is every record outside the run of equal keys.
	''' </summary>
	''' <param name="RobjReadData">Record data; its type (String or Byte array) selects the form returned</param>
	Public Function DataSelect(ByVal VstrTableName As String, ByVal VshtIndexNumber As UInt16, ByVal VstcIndexSelectInfo() As SelectInfo, ByRef RobjReadData As Object, ByVal VenuCompare As COMPPARE, ByVal VenuReadMode As READMODE) As Boolean

		Dim fioAmsIdxRead As FileStream = Nothing
		Dim blnSetInf As Boolean = False
		Dim blnForward As Boolean
		Dim bytRead() As Byte
		Dim lngAllSize As Long
		Dim lngCount As Long
		Dim lngPos As Long
		Dim strReadLine As String
		Dim strTableFlag As String = ""

		DataSelect = False
		Try
			' Only the four modes up to READ_PREV are handled; anything above is refused before
			' any lock is taken.
			If VenuReadMode > READMODE.READ_PREV Then
				MstrErrCode = ERR_STATUS.ERR_PARA_READMODE
				Exit Try
			End If
			' NEXT and PREV need a current record of this table and index. A write or delete by this
			' object clears it.
			If (VenuReadMode = READMODE.READ_NEXT OrElse VenuReadMode = READMODE.READ_PREV) AndAlso (MlngDataPos = -1 OrElse MstrReadTableName <> VstrTableName OrElse MshtDataPosIdxNo <> VshtIndexNumber) Then
				MstrErrCode = ERR_STATUS.ERR_DATA_NOT_FOUND
				Exit Try
			End If
			' FIRST and NEXT move toward higher slots, LAST and PREV toward lower ones.
			blnForward = (VenuReadMode = READMODE.READ_FIRST OrElse VenuReadMode = READMODE.READ_NEXT)

			If VenuReadMode = READMODE.READ_FIRST OrElse VenuReadMode = READMODE.READ_LAST Then
				' A new search reloads the index layout and finds the range of matching slots.
				MsbInit("DataSelect-Clear")
				' DataSelectCount takes and releases its own read lock, and it runs before this
				' method takes its lock at the line below.
				If Not (DataSelectCount(VstrTableName, VshtIndexNumber, VstcIndexSelectInfo, VenuCompare, lngCount)) Then
					Exit Try
				End If
				' Preset so that an empty result fails as not found.
				MstrErrCode = ERR_STATUS.ERR_DATA_NOT_FOUND
				If lngCount <= 0 Then
					Exit Try
				End If
				lngPos = IIf(blnForward, MlngDataPosMin, MlngDataPosMax)
				' For COMP_NEQ the start skips the equal run. With 10 entries and a run at 3-5,
				' FIRST starts at 0 and LAST at 9; with a run at 0-5, FIRST starts at 6; with a
				' run at 4-9, LAST starts at 3.
				If VenuCompare = COMPPARE.COMP_NEQ Then
					lngPos = IIf(blnForward, IIf(MlngDataPosMin > 0, 0, MlngDataPosMax + 1), IIf(MlngDataPosMax < MlngReadIndexCnt - 1, MlngReadIndexCnt - 1, MlngDataPosMin - 1))
				End If
			End If

			If Not (MfnLockTableInfoFlag(VstrTableName, ERW_TABLE.EWT_READ, True)) Then
				Exit Try
			End If
			blnSetInf = True

			If VenuReadMode = READMODE.READ_NEXT OrElse VenuReadMode = READMODE.READ_PREV Then
				MsbInit("DataSelect")
				If Not (MfnGetTableInfoFlag(VstrTableName, VshtIndexNumber, strTableFlag)) Then
					Exit Try
				End If
				' Flag 8 is set by writes and deletes since the search; the slots may have moved.
				If MblnDataUpdateNotice AndAlso Mid(strTableFlag, 8, 1) = "1" Then
					MstrErrCode = ERR_STATUS.ERR_DATA_UPDATE
					Exit Try
				End If
				' A write in between may have loaded another index layout.
				If Not (GetIndexFieldSize(MstrReadIdxFileName)) Then
					Exit Try
				End If
				' Steps one slot from the current record; for example, slot 7 becomes 8 for NEXT
				' and 6 for PREV.
				lngPos = MlngDataPos + IIf(blnForward, 1, -1)
				MstrErrCode = ERR_STATUS.ERR_DATA_NOT_FOUND
				If VenuCompare = COMPPARE.COMP_NEQ Then
					' Stepping into the equal run jumps over it; with a run at 3-5, NEXT from 2
					' goes to 6 and PREV from 6 goes to 2.
					If lngPos >= MlngDataPosMin AndAlso lngPos <= MlngDataPosMax Then
						lngPos = IIf(blnForward, MlngDataPosMax + 1, MlngDataPosMin - 1)
					End If
					If lngPos < 0 OrElse lngPos >= MlngReadIndexCnt Then
						Exit Try
					End If
				ElseIf lngPos < MlngDataPosMin OrElse lngPos > MlngDataPosMax Then
					Exit Try
				End If
			End If

			' The index entry gives the record's offset and compressed size in the data file.
			lngAllSize = MlngIdxDataSize + 10 + 10 + 1
			bytRead = New Byte((lngAllSize) - 1) {}
			fioAmsIdxRead = New FileStream(MstrBriraRenPath & MstrReadIdxFileName & IDXDATA_EXT, FileMode.Open, FileAccess.Read)
			' With a 20-byte key the width is 41, so slot 3 starts at byte 123.
			fioAmsIdxRead.Seek(lngPos * lngAllSize, SeekOrigin.Begin)
			fioAmsIdxRead.Read(bytRead, 0, bytRead.Length)
			fioAmsIdxRead.Close()
			' TrimEnd drops null padding only; the Cr stays, and positions counted from the key
			' start are unchanged.
			strReadLine = DEF_Encoding.GetString(bytRead).TrimEnd(ControlChars.NullChar)

			' The size digits sit at key width + 11 to + 20 and the offset digits at key width + 1
			' to + 10.
			bytRead = New Byte((CLng(MidB(strReadLine, MlngIdxDataSize + 10 + 1, 10))) - 1) {}
			fioAmsIdxRead = New FileStream(MstrBriraRenPath & MstrReadDatFileName & TBLDATA_EXT, FileMode.Open, FileAccess.Read)
			fioAmsIdxRead.Seek(CLng(MidB(strReadLine, MlngIdxDataSize + 1, 10)), SeekOrigin.Begin)
			fioAmsIdxRead.Read(bytRead, 0, bytRead.Length)
			fioAmsIdxRead.Close()
			' MfnDecompressData fills RobjReadData in the form its current type asks for.
			If Not (MfnDecompressData(bytRead, RobjReadData)) Then
				Exit Try
			End If

			' The slot read becomes the current record for NEXT, PREV and DataDelete.
			MshtDataPosIdxNo = CShort(VshtIndexNumber)
			' Set only on success, so for NEXT and PREV a failed step leaves the current record
			' where it was.
			MlngDataPos = lngPos
			MstrErrCode = ERR_STATUS.NO_ERR
			DataSelect = True
			Exit Try

		Catch ExErr As Exception
			MstrErrCode = ERR_STATUS.ERR_SYSTEM
			MstrExErr = ExErr
		Finally
			If blnSetInf Then
				DataSelect = MfnLockTableInfoFlagFinally(VstrTableName, ERW_TABLE.EWT_READ, False, DataSelect)
			End If
			If Not IsNothing(fioAmsIdxRead) Then
				fioAmsIdxRead.Close()
				fioAmsIdxRead.Dispose()
			End If
		End Try

	End Function

	'=== Write=====================================================================================================
	'------Unit--------------------------------------------------------------------------------

	''' <summary>
	''' Writes one record into the table.
	''' </summary>
	''' <param name="VstrTableName">Table name</param>
	''' <param name="RobjWriteData">Record data (String or Byte array)</param>
	''' <param name="VblnUpdateMode">Update an existing record</param>
	''' <returns>True(success)</returns>
	''' <remarks>
	'''</remarks>
	Public Function DataWrite(ByVal VstrTableName As String, ByRef RobjWriteData As Object, Optional ByVal VblnUpdateMode As Boolean = True) As Boolean

		Dim lngPos As Long
		Dim blnDupe As Boolean
		Dim blnReWrite As Boolean
		Dim bytWrite() As Byte
		Dim bytCRLF() As Byte
		Dim bytEndc() As Byte
		Dim chrIndex() As Char

		Dim blnSetInf As Boolean
		Dim udeTypeCode As System.TypeCode
		Dim fioAmsIdxRead As FileStream = Nothing
		Dim fioAmsIdxWrite As FileStream = Nothing
		Dim lngIdxPosBegin As Long
		Dim lngIdxPosEnd As Long

		Dim lngIndexSize As Long
		Dim lngIndexCnt As Long
		Dim lngWriteTDPos As Long
		Dim lngOverTDPos As Long

		Dim bytTDBuffRead() As Byte
		Dim sbTrsc As StreamReader = Nothing
		Dim sbAmsTD As StreamWriter = Nothing
		Dim strExDatFileName As String = ""
		Dim strExIdxFileName As String = ""
		Dim strTableFlag As String = ""
		Dim strReadLine As String
		Dim strIndex As String
		Dim strIdxWriteData As String
		Dim strExIdxIndex As String

		Dim lngWriteTDSize As Long
		Dim strRdExIdxData As String

		Dim chrCnvData() As Char
		Dim strWriteData As String

		chrIndex = New Char((60) - 1) {}
		blnSetInf = False
		DataWrite = False
		Try
			bytTDBuffRead = Nothing

			If Not (MfnLockTableInfoFlag(VstrTableName, ERW_TABLE.EWT_WRITE, True)) Then
				Exit Try
			End If
			blnSetInf = True
			MsbInit("DataWrite")
			' Write state is cached per table. A new table rebuilds the field layout and a sorted
			' map from index-0 key to slot, offset and size; later writes to the same table reuse
			' them.
			If MstrWriteTableName <> VstrTableName Then
				' -1 marks the secondary index list and the cached record bytes as not yet loaded
				' for this table.
				MlngExIdxCnt = -1
				MlngTDDataPos = -1
				MlngTDDataSiz = -1
				If Not (MfnCheckTableIndex(VstrTableName, 0, MstrWriteDatFileName, MstrWriteIdxFileName, strTableFlag, False)) Then
					Exit Try
				End If
				MhtWriteFiledOffset.Clear()
				MhtWriteFiledSize.Clear()
				MhtWriteFiledPrimaryKey.Clear()
				MlngWriteDataSize = 0
				If Not (MfnGetFieldInfo(MstrWriteDatFileName, MhtWriteFiledOffset, MhtWriteFiledSize, MhtWriteFiledPrimaryKey, MlngWriteDataSize)) Then
					Exit Try
				End If

				If Not (GetIndexFieldSize(MstrWriteIdxFileName)) Then
					Exit Try
				End If

				MsdcWriteIndexDataPosSiz.Clear()
				lngIndexSize = MlngIdxDataSize + 10 + 10 + 1
				fioAmsIdxRead = New FileStream(MstrBriraRenPath & MstrWriteIdxFileName & IDXDATA_EXT, FileMode.Open, FileAccess.Read)
				If fioAmsIdxRead.Length > 0 Then
					fioAmsIdxRead.Seek(0, SeekOrigin.Begin)
					bytWrite = New Byte((lngIndexSize) - 1) {}
					lngPos = 0
					While fioAmsIdxRead.Read(bytWrite, 0, bytWrite.Length) = bytWrite.Length
						strReadLine = DEF_Encoding.GetString(bytWrite).TrimEnd(ControlChars.NullChar)
						strIndex = MidB(strReadLine, 1, MlngIdxDataSize)
						' Each map value is a 10-digit slot, offset and size, such as "0000000002"
						' & "0000000400" & "0000000057"; Add on a repeated key throws, which ends
						' the call as ERR_SYSTEM.
						MsdcWriteIndexDataPosSiz.Add(strIndex, Format(lngPos, "0000000000") & MidB(strReadLine, MlngIdxDataSize + 1, 20))
						lngPos += 1
					End While
				End If
				fioAmsIdxRead.Close()
				MstrWriteTableName = VstrTableName
			Else
				' On the same table only the flags are reloaded, since strTableFlag is tested
				' below.
				If Not (MfnGetTableInfoFlag(VstrTableName, 0, strTableFlag)) Then
					Exit Try
				End If
			End If

			' An array reports TypeCode.Object, so its first element's type decides; a Byte array
			' thus reaches the Byte case, and an empty array throws and ends as ERR_SYSTEM.
			udeTypeCode = System.Type.GetTypeCode(RobjWriteData.GetType)
			If udeTypeCode = TypeCode.Object Then
				udeTypeCode = System.Type.GetTypeCode(RobjWriteData(0).GetType)
			End If
			Select Case udeTypeCode
				Case TypeCode.String
					chrCnvData = CType(RobjWriteData.ToCharArray, Char())
					strWriteData = New String(chrCnvData)
				Case TypeCode.Byte
					' Byte data is decoded with DEF_Encoding and loses trailing nulls, so the key
					' and size check below work on text.
					strWriteData = DEF_Encoding.GetString(RobjWriteData).TrimEnd(ControlChars.NullChar)
				Case Else
					MstrErrCode = ERR_STATUS.ERR_SYSTEM
					Exit Try
			End Select

			' Reloads index 0's key fields, which the secondary-index loop below replaces on each
			' call that reaches it.
			If Not (GetIndexFieldInfo(MstrWriteIdxFileName)) Then
				Exit Try
			End If
			lngIndexSize = MlngIdxDataSize + 10 + 10 + 1

			lngIndexCnt = MsdcWriteIndexDataPosSiz.LongCount

			strIdxWriteData = ""
			If Not (MakeSearchIndexFieldInfo(strWriteData, strIdxWriteData)) Then
				Exit Try
			End If

			Dim lngRecSiz As Long
			lngRecSiz = LenB(strWriteData)
			' With no zero-size field the text length must equal MlngWriteDataSize exactly; with
			' one it may be longer but not shorter. For a total of 100, lengths 99 and 101 fail in
			' the first case, while 120 passes and 99 fails in the second.
			If (Not (MhtWriteFiledSize.ContainsValue(0L)) And lngRecSiz <> MlngWriteDataSize) Or (MhtWriteFiledSize.ContainsValue(0L) And lngRecSiz < MlngWriteDataSize) Then
				MstrErrCode = ERR_STATUS.ERR_WRITE_SIZE
				Exit Try
			End If

			bytWrite = Nothing
			' The original object is compressed; from here on lngRecSiz is the compressed length,
			' the size that entries record.
			If Not MfnCompressData(RobjWriteData, bytWrite) Then
				Exit Try
			End If
			lngRecSiz = bytWrite.Length
			strRdExIdxData = ""
			If MsdcWriteIndexDataPosSiz.ContainsKey(strIdxWriteData) Then
				strReadLine = MsdcWriteIndexDataPosSiz.Item(strIdxWriteData)
				lngIdxPosBegin = CLng(MidB(strReadLine, 11, 10))
				lngIdxPosEnd = CLng(MidB(strReadLine, 21, 10))
				' MbytTDBuffRead caches the stored bytes of the last record touched, with its
				' offset in MlngTDDataPos; they are read again only when the offset differs.
				If MlngTDDataPos <> lngIdxPosBegin Then
					MlngTDDataPos = lngIdxPosBegin
					MlngTDDataSiz = lngIdxPosEnd
					MbytTDBuffRead = New Byte((lngIdxPosEnd) - 1) {}
					fioAmsIdxRead = New FileStream(MstrBriraRenPath & MstrWriteDatFileName & TBLDATA_EXT, FileMode.Open, FileAccess.Read)
					fioAmsIdxRead.Seek(lngIdxPosBegin, SeekOrigin.Begin)
					fioAmsIdxRead.Read(MbytTDBuffRead, 0, MbytTDBuffRead.Length)
					fioAmsIdxRead.Close()
					MstrRdTblData = ""
				End If
				' The comparison is on compressed bytes.
				If Not (ByteArrayCompare(bytWrite, MbytTDBuffRead)) Then
					' With VblnUpdateMode False an existing key is never replaced.
					If Not (VblnUpdateMode) Then
						MstrErrCode = ERR_STATUS.ERR_WRITE_DATA_FOUND
						Exit Try
					Else
						If MbytTDBuffRead.Length = bytWrite.Length Then
							' Same size: overwrite in place
							blnDupe = False
							blnReWrite = False
							lngWriteTDPos = lngIdxPosBegin
							lngWriteTDSize = lngIdxPosEnd
							lngOverTDPos = lngWriteTDPos
							' The old bytes are kept in bytTDBuffRead so the secondary step can
							' rebuild the old keys, because the cache takes the new bytes next.
							ReDim bytTDBuffRead(lngIdxPosEnd - 1)
							bytTDBuffRead = MbytTDBuffRead
							MbytTDBuffRead = bytWrite
							MstrRdTblData = ""
						Else
							' Different size: append
							blnDupe = True
							blnReWrite = False
							' Old offset and size are kept to find the old secondary entries; the
							' cache still holds the old record, from which the old keys are built.
							lngWriteTDPos = lngIdxPosBegin
							lngWriteTDSize = lngIdxPosEnd
						End If
					End If
				Else
					' Same data
					If Not (VblnUpdateMode) Then
						MstrErrCode = ERR_STATUS.ERR_WRITE_DATA_SAME
					Else
						MstrErrCode = ERR_STATUS.NO_ERR
						' Identical data in update mode succeeds with nothing written and no flags
						' set.
						DataWrite = True
					End If
					Exit Try
				End If
			Else
				' New record
				blnDupe = True
				blnReWrite = True
				' -1 offset and size mean there is no old record.
				lngWriteTDPos = -1
				lngWriteTDSize = -1
				MbytTDBuffRead = bytWrite
				' The cached bytes are now the new record's, so they no longer belong to the cached offset.
				MlngTDDataPos = -1
			End If
			' An in-place overwrite keeps offset and size, so index 0's entry is left as it is.
			If Not (blnDupe) Then
				fioAmsIdxWrite = New FileStream(MstrBriraRenPath & MstrWriteDatFileName & TBLDATA_EXT, FileMode.Open, FileAccess.Write)
				fioAmsIdxWrite.Seek(lngOverTDPos, SeekOrigin.Begin)
				fioAmsIdxWrite.Write(bytWrite, 0, bytWrite.Length)
				fioAmsIdxWrite.Close()
			Else
				fioAmsIdxWrite = New FileStream(MstrBriraRenPath & MstrWriteDatFileName & TBLDATA_EXT, FileMode.Open, FileAccess.Write)
				' Seek to the end returns the file length, which becomes the new offset; the
				' single Cr byte written after the record is not counted in its stored size.
				lngOverTDPos = fioAmsIdxWrite.Seek(0, SeekOrigin.End)
				fioAmsIdxWrite.Write(bytWrite, 0, bytWrite.Length)
				bytCRLF = New Byte((1) - 1) {}
				bytCRLF(0) = 13
				fioAmsIdxWrite.Write(bytCRLF, 0, bytCRLF.Length)
				fioAmsIdxWrite.Close()
				If blnReWrite Then
					' A new record takes the slot equal to the old count; with 5 entries it goes
					' to slot 5, at byte 5 × width.
					MsdcWriteIndexDataPosSiz.Add(strIdxWriteData, Format(lngIndexCnt, "0000000000") & Format(lngOverTDPos, "0000000000") & Format(lngRecSiz, "0000000000"))
					lngPos = lngIndexCnt
				Else
					strReadLine = MsdcWriteIndexDataPosSiz.Item(strIdxWriteData)
					' An existing key keeps its slot; only offset and size change in the map.
					lngPos = CLng(MidB(strReadLine, 1, 10))
					If blnDupe Then
						MsdcWriteIndexDataPosSiz.Item(strIdxWriteData) = Format(lngPos, "0000000000") & Format(lngOverTDPos, "0000000000") & Format(lngRecSiz, "0000000000")
					End If
				End If
				fioAmsIdxWrite = New FileStream(MstrBriraRenPath & MstrWriteIdxFileName & IDXDATA_EXT, FileMode.Open, FileAccess.Write)
				fioAmsIdxWrite.Seek(lngPos * lngIndexSize, SeekOrigin.Begin)
				strReadLine = MsdcWriteIndexDataPosSiz.Item(strIdxWriteData)
				' The entry is the key, then characters 11-30 of the map value (offset and size),
				' then Cr.
				strReadLine = strIdxWriteData & MidB(strReadLine, 11, 20)
				bytEndc = DEF_Encoding.GetBytes(strReadLine & ControlChars.Cr)
				fioAmsIdxWrite.Write(bytEndc, 0, bytEndc.Length)
				fioAmsIdxWrite.Close()
				If Not (Mid(strTableFlag, 9, 1) = "1") Then
					If Not (MfnSetTableInfoFlag(VstrTableName, 0, 9, "1")) Then
						Exit Try
					End If
				End If
				' IndexOfKey gives the new key's sorted position. If it is below the old count,
				' the appended entry is out of order, so flag 10 asks DataSelectCount to sort
				' index 0; with keys B and D, adding C gives 1 < 2 and sets it, while adding E
				' gives 2 and does not.
				If blnReWrite AndAlso MsdcWriteIndexDataPosSiz.IndexOfKey(strIdxWriteData) < lngIndexCnt Then
					If Not (Mid(strTableFlag, 10, 1) = "1") Then
						If Not (MfnSetTableInfoFlag(VstrTableName, 0, 10, "1")) Then
							Exit Try
						End If
					End If
				End If
			End If

			' Flag 8 lets DataSelect refuse NEXT and PREV and makes DataSelectCount reset its read
			' state.
			If Not (Mid(strTableFlag, 8, 1) = "1") Then
				If Not (MfnSetTableInfoFlag(VstrTableName, 0, 8, "1")) Then
					Exit Try
				End If
			End If

			' Secondary indexes are kept up only when MblnExIndexRemake is set; MlngExIdxCnt 0
			' means the table has none.
			If MblnExIndexRemake AndAlso MlngExIdxCnt <> 0 Then
				If MlngExIdxCnt = -1 Then
					' Walks index numbers from 1 until ERR_TABLE_NOT_EXIST, storing index n's file
					' name at position n - 1 and a blank for an empty slot. With slots 1 and 3
					' present, 2 blank and 4 past the end, the count ends at 3 with names n1, "",
					' n3.
					Do
						MlngExIdxCnt = MlngExIdxCnt + 1
						If Not (MfnCheckTableIndex(VstrTableName, MlngExIdxCnt + 1, strExDatFileName, strExIdxFileName, strTableFlag, False)) Then
							If MstrErrCode = ERR_STATUS.ERR_TABLE_NOT_EXIST Then
								Exit Do
							ElseIf MstrErrCode <> ERR_STATUS.ERR_INDEX_NOT_EXIST Then
								Exit Try
							End If
							strExIdxFileName = ""
						End If
						ReDim Preserve MstrWriteExIdxFileName(CInt(MlngExIdxCnt))
						MstrWriteExIdxFileName(CInt(MlngExIdxCnt)) = strExIdxFileName
					Loop
					If MlngExIdxCnt > 0 Then
						ReDim MarlWriteExIdxData(CInt(MlngExIdxCnt))
					End If
					For lngWrExIdxPos As Long = 0 To (MlngExIdxCnt - 1)
						If MstrWriteExIdxFileName(CInt(lngWrExIdxPos)).Trim.Equals("") Then
							Continue For
						End If
						strExIdxFileName = MstrWriteExIdxFileName(CInt(lngWrExIdxPos)).Trim
						' Each list mirrors its index file in slot order, one key + offset + size
						' string per entry without the Cr, so list position equals slot.
						MarlWriteExIdxData(CInt(lngWrExIdxPos)) = New List(Of String)
						MarlWriteExIdxData(CInt(lngWrExIdxPos)).Clear()
						If Not (GetIndexFieldSize(strExIdxFileName)) Then
							Exit Try
						End If
						lngIndexSize = MlngIdxDataSize + 10 + 10 + 1
						fioAmsIdxRead = New FileStream(MstrBriraRenPath & strExIdxFileName & IDXDATA_EXT, FileMode.Open, FileAccess.Read)
						If fioAmsIdxRead.Length > 0 Then
							fioAmsIdxRead.Seek(0, SeekOrigin.Begin)
							bytWrite = New Byte((lngIndexSize) - 1) {}
							While fioAmsIdxRead.Read(bytWrite, 0, bytWrite.Length) = bytWrite.Length
								strReadLine = DEF_Encoding.GetString(bytWrite).TrimEnd(ControlChars.NullChar)
								MarlWriteExIdxData(CInt(lngWrExIdxPos)).Add(MidB(strReadLine, 1, MlngIdxDataSize + 10 + 10))
							End While
						End If
						fioAmsIdxRead.Close()
					Next lngWrExIdxPos
				End If

				If MlngExIdxCnt > 0 Then
					' MstrRdTblData holds the decompressed old record and is cleared whenever the
					' cached bytes change. After a same-size overwrite the old bytes are in
					' bytTDBuffRead because the cache already holds the new ones.
					If MstrRdTblData = "" Then
						If IsNothing(bytTDBuffRead) OrElse bytTDBuffRead.Length = 0 Then
							If Not (MfnDecompressData(MbytTDBuffRead, MstrRdTblData)) Then
								Exit Try
							End If
						Else
							If Not (MfnDecompressData(bytTDBuffRead, MstrRdTblData)) Then
								Exit Try
							End If
						End If
					End If
					strRdExIdxData = MstrRdTblData
				End If

				For lngWrExIdxPos As Long = 0 To (MlngExIdxCnt - 1)
					If MstrWriteExIdxFileName(CInt(lngWrExIdxPos)).Trim.Equals("") Then
						Continue For
					End If
					strExIdxFileName = MstrWriteExIdxFileName(CInt(lngWrExIdxPos)).Trim
					If Not (GetIndexFieldInfo(strExIdxFileName)) Then
						Exit Try
					End If
					lngIndexSize = MlngIdxDataSize + 10 + 10 + 1

					strExIdxIndex = ""
					If strRdExIdxData <> "" Then
						' The old key is built from the old record, the new key from the data
						' being written.
						If Not (MakeSearchIndexFieldInfo(strRdExIdxData, strExIdxIndex)) Then
							Exit Try
						End If
					End If

					strIdxWriteData = ""
					If Not (MakeSearchIndexFieldInfo(strWriteData, strIdxWriteData)) Then
						Exit Try
					End If
					If Not (blnReWrite) Then
						' The entry is found by an exact match on old key, old offset and old
						' size; with no match IndexOf gives -1 and the assignment throws, ending
						' as ERR_SYSTEM.
						lngPos = MarlWriteExIdxData(CInt(lngWrExIdxPos)).IndexOf(strExIdxIndex & Format(lngWriteTDPos, "0000000000") & Format(lngWriteTDSize, "0000000000"))
						MarlWriteExIdxData(CInt(lngWrExIdxPos))(CInt(lngPos)) = strIdxWriteData & Format(lngOverTDPos, "0000000000") & Format(lngRecSiz, "0000000000")
					Else
						MarlWriteExIdxData(CInt(lngWrExIdxPos)).Add(strIdxWriteData & Format(lngOverTDPos, "0000000000") & Format(lngRecSiz, "0000000000"))
						lngPos = MarlWriteExIdxData(CInt(lngWrExIdxPos)).Count - 1
					End If
					fioAmsIdxWrite = New FileStream(MstrBriraRenPath & strExIdxFileName & IDXDATA_EXT, FileMode.Open, FileAccess.Write)
					' The entry is written at its list position times the entry width, overwriting
					' the old entry or appending.
					fioAmsIdxWrite.Seek(lngPos * lngIndexSize, SeekOrigin.Begin)
					strReadLine = strIdxWriteData & Format(lngOverTDPos, "0000000000") & Format(lngRecSiz, "0000000000")
					bytWrite = DEF_Encoding.GetBytes(strReadLine & ControlChars.Cr)
					fioAmsIdxWrite.Write(bytWrite, 0, bytWrite.Length)
					fioAmsIdxWrite.Close()
					' Flag 10 is set for each updated secondary index, so DataSelectCount sorts it
					' before the next search.
					If Not (MfnSetTableInfoFlag(VstrTableName, lngWrExIdxPos + 1, 10, "1")) Then
						Exit Try
					End If
				Next lngWrExIdxPos
			End If

			MstrErrCode = ERR_STATUS.NO_ERR
			DataWrite = True
			Exit Try

		Catch ExErr As Exception
			MstrErrCode = ERR_STATUS.ERR_SYSTEM
			MstrExErr = ExErr
		Finally
			If blnSetInf Then
				DataWrite = MfnLockTableInfoFlagFinally(VstrTableName, ERW_TABLE.EWT_WRITE, False, DataWrite)
			End If
			If Not IsNothing(sbTrsc) Then
				sbTrsc.Close()
				sbTrsc.Dispose()
			End If
			If Not IsNothing(fioAmsIdxRead) Then
				fioAmsIdxRead.Close()
				fioAmsIdxRead.Dispose()
			End If
			If Not IsNothing(fioAmsIdxWrite) Then
				fioAmsIdxWrite.Close()
				fioAmsIdxWrite.Dispose()
			End If
			If Not IsNothing(fioAmsIdxRead) Then
				fioAmsIdxRead.Close()
				fioAmsIdxRead.Dispose()
			End If
		End Try

	End Function

	''' <summary>
	''' Deletes the current record.
	''' </summary>
	''' <param name="VstrTableName">Table name</param>
	'''<returns>True(success)</returns>
	''' <remarks>
	'''</remarks>
	Public Function DataDelete(ByVal VstrTableName As String) As Boolean

		Dim lngTDIdx As Long
		Dim lngTDPos As Long
		Dim fioAmsIdxRead As FileStream = Nothing
		Dim bytWrite() As Byte
		Dim bytIndex() As Byte

		Dim blnSetInf As Boolean

		Dim lngAllSize As Long
		Dim shtIdx As Short
		Dim strDatFileName As String = ""
		Dim strIdxFileName As String = ""
		Dim strTableFlag As String = ""
		Dim strReadLine As String
		Dim sbTrsc As FileStream = Nothing
		Dim sbAmsTD As StreamWriter = Nothing

		bytIndex = New Byte((60) - 1) {}
		blnSetInf = False
		DataDelete = False
		Try
			If Not (MfnLockTableInfoFlag(VstrTableName, ERW_TABLE.EWT_WRITE, True)) Then
				Exit Try
			End If
			blnSetInf = True
			MsbInit("DataDelete")
			MstrErrCode = ERR_STATUS.ERR_DATA_NOT_FOUND
			' Without a current record the call fails with the preset ERR_DATA_NOT_FOUND.
			If MlngDataPos = -1 Then
				Exit Try
			End If
			If Not (MfnCheckTableIndex(VstrTableName, MshtDataPosIdxNo, strDatFileName, strIdxFileName, strTableFlag, False)) Then
				Exit Try
			End If

			lngAllSize = MlngIdxDataSize + 10 + 10 + 1
			ReDim bytWrite((lngAllSize) - 1)
			' Reads the current record's entry from the index it was read through, at slot
			' MlngDataPos.
			fioAmsIdxRead = New FileStream(MstrBriraRenPath & MstrReadIdxFileName & IDXDATA_EXT, FileMode.Open, FileAccess.Read)
			fioAmsIdxRead.Seek(MlngDataPos * lngAllSize, SeekOrigin.Begin)
			fioAmsIdxRead.Read(bytWrite, 0, bytWrite.Length)
			fioAmsIdxRead.Close()
			strReadLine = DEF_Encoding.GetString(bytWrite).TrimEnd(ControlChars.NullChar)
			' The data offset identifies the record in every index, whatever the key.
			lngTDPos = CLng(MidB(strReadLine, MlngIdxDataSize + 1, 10))
			shtIdx = -1
			' Visits index numbers from 0 until ERR_TABLE_NOT_EXIST; index 0 is always filtered,
			' secondary indexes only when MblnExIndexRemake is set.
			Do
				shtIdx = CShort(shtIdx) + 1
				If Not (MfnCheckTableIndex(VstrTableName, CShort(shtIdx), strDatFileName, strIdxFileName, strTableFlag, False)) Then
					If MstrErrCode = ERR_STATUS.ERR_TABLE_NOT_EXIST Then
						Exit Do
					ElseIf MstrErrCode <> ERR_STATUS.ERR_INDEX_NOT_EXIST Then
						Exit Try
					End If
				Else
					If shtIdx = 0 OrElse (MblnExIndexRemake AndAlso shtIdx > 0) Then
						lngTDIdx = 0
						' The key width is the sum of the field sizes in bytes 51-60 of each
						' 60-byte item descriptor. For example, fields of 8 and 12 give a
						' width of 20.
						sbTrsc = New FileStream(MstrBriraRenPath & strIdxFileName & IDXITEM_EXT, FileMode.Open, FileAccess.Read)
						While sbTrsc.Read(bytIndex, 0, bytIndex.Length) = bytIndex.Length
							strReadLine = DEF_Encoding.GetString(bytIndex)
							lngTDIdx = lngTDIdx + CLng(MidB(strReadLine, 51, 10))
						End While
						sbTrsc.Close()
						' Entry width follows the summed key width, as in the other methods.
						lngAllSize = lngTDIdx + 10 + 10 + 1
						fioAmsIdxRead = New FileStream(MstrBriraRenPath & strIdxFileName & IDXDATA_EXT, FileMode.Open, FileAccess.Read)
						fioAmsIdxRead.Seek(0, SeekOrigin.Begin)
						' Opened in append mode on the single temporary file, which the move below
						' consumes for each index.
						sbAmsTD = New StreamWriter(MstrBriraRenPath & IDXDATA_TMP, True, DEF_Encoding)
						ReDim bytWrite((lngAllSize) - 1)
						While fioAmsIdxRead.Read(bytWrite, 0, bytWrite.Length) = bytWrite.Length
							strReadLine = DEF_Encoding.GetString(bytWrite).TrimEnd(ControlChars.NullChar)
							' Every entry with a different offset is copied; deleting the record
							' at offset 400 drops the entries whose offset digits read 0000000400.
							If CLng(MidB(strReadLine, lngTDIdx + 1, 10)) <> lngTDPos Then
								' The Cr stays in strReadLine, so copied entries keep their full
								' width.
								sbAmsTD.Write(strReadLine)
							End If
						End While
						fioAmsIdxRead.Close()
						sbAmsTD.Close()
						' The record's bytes stay in the data file; only its index entries are
						' removed.
						System.IO.File.Delete(MstrBriraRenPath & strIdxFileName & IDXDATA_EXT)
						System.IO.File.Move(MstrBriraRenPath & IDXDATA_TMP, MstrBriraRenPath & strIdxFileName & IDXDATA_EXT)
					End If
				End If
			Loop

			If Not (Mid(strTableFlag, 9, 1) = "1") Then
				If Not (MfnSetTableInfoFlag(VstrTableName, 0, 9, "1")) Then
					Exit Try
				End If
			End If
			If Not (Mid(strTableFlag, 8, 1) = "1") Then
				If Not (MfnSetTableInfoFlag(VstrTableName, 0, 8, "1")) Then
					Exit Try
				End If
			End If

			' Current record and range are cleared, so NEXT, PREV and another DataDelete fail
			' until a new search.
			MshtDataPosIdxNo = -1
			MlngDataPos = -1
			MlngDataPosMin = -1
			MlngDataPosMax = -1

			MstrErrCode = ERR_STATUS.NO_ERR
			DataDelete = True
			Exit Try

		Catch ExErr As Exception
			' The temporary file has one fixed name under MstrBriraRenPath, so it is removed after a
			' failure.
			System.IO.File.Delete(MstrBriraRenPath & IDXDATA_TMP)
			MstrErrCode = ERR_STATUS.ERR_SYSTEM
			MstrExErr = ExErr
		Finally
			If blnSetInf Then
				DataDelete = MfnLockTableInfoFlagFinally(VstrTableName, ERW_TABLE.EWT_WRITE, False, DataDelete)
			End If
			If Not IsNothing(sbTrsc) Then
				sbTrsc.Close()
				sbTrsc.Dispose()
			End If
			If Not IsNothing(sbAmsTD) Then
				sbAmsTD.Close()
				sbAmsTD.Dispose()
			End If
			If Not IsNothing(fioAmsIdxRead) Then
				fioAmsIdxRead.Close()
				fioAmsIdxRead.Dispose()
			End If
		End Try

	End Function

	''' <summary>
	''' Counts the records that match the selection.
	''' </summary>
	''' <param name="VstrTableName">Table name</param>
	''' <param name="VshtIndexNumber">Index number</param>
	''' <param name="VstcIndexSelectInfo">Index selection values</param>
	''' <param name="VenuCompare">Comparison</param>
	''' <param name="RlngCount">Number of matching records</param>
	'''<returns>True(success)</returns>
	''' <remarks>
	'''</remarks>
	Public Function DataSelectCount(ByVal VstrTableName As String, ByVal VshtIndexNumber As UInt16, ByVal VstcIndexSelectInfo() As SelectInfo, ByVal VenuCompare As COMPPARE, ByRef RlngCount As Long) As Boolean

		Dim fioAmsIdxRead As FileStream = Nothing
		Dim fioExIdxRead As FileStream = Nothing
		Dim lngAllSize As Long
		Dim blnSetInf As Boolean
		Dim blnRebuildIdx As Boolean
		Dim sdcExDataPosSiz As New SortedDictionary(Of String, Long)
		Dim chrIndex() As Char
		Dim strTableFlag As String = ""
		Dim sbTrsc As StreamReader = Nothing
		Dim sbAmsTD As StreamWriter = Nothing

		chrIndex = New Char((60) - 1) {}
		blnRebuildIdx = False
		blnSetInf = False
		DataSelectCount = False
		RlngCount = 0
		Try
			If Not (MfnLockTableInfoFlag(VstrTableName, ERW_TABLE.EWT_READ, True)) Then
				Exit Try
			End If
			blnSetInf = True
			If MstrReadTableName <> VstrTableName OrElse MshtDataPosIdxNo <> VshtIndexNumber Then
				MsbInit("DataSelectCount-Clear")
			Else
				MsbInit("DataSelectCount")
			End If
			If MstrReadTableName <> VstrTableName Then
				If Not (MfnCheckTableIndex(VstrTableName, VshtIndexNumber, MstrReadDatFileName, MstrReadIdxFileName, strTableFlag, False)) Then
					Exit Try
				End If
			Else
				If Not (MfnGetTableInfoFlag(VstrTableName, VshtIndexNumber, strTableFlag)) Then
					Exit Try
				End If
			End If
			blnRebuildIdx = True
			' Character 10 "1" means the index is unsorted; it is then sorted below before the
			' search.
			If Mid(strTableFlag, 10, 1) = "1" Then
				blnRebuildIdx = False
			End If
			' Flag 8 is reset on table entry 0, so this search consumes the change notice that
			' DataSelect checks for NEXT and PREV.
			If Mid(strTableFlag, 8, 1) = "1" Then
				If Not (MfnSetTableInfoFlag(VstrTableName, 0, 8, "0")) Then
					Exit Try
				End If
				MsbInit("DataSelectCount-Clear")
			End If
			' Any earlier range and current record are dropped before the new search.
			MshtDataPosIdxNo = -1
			MlngDataPos = -1
			MlngDataPosMin = -1
			MlngDataPosMax = -1

			' The layout, any sort and the entry count are loaded only when the table differs from
			' the last one read.
			If MstrReadTableName <> VstrTableName Then
				If Not (GetIndexFieldInfo(MstrReadIdxFileName)) Then
					Exit Try
				End If
				lngAllSize = MlngIdxDataSize + 10 + 10 + 1
				If Not (blnRebuildIdx) Then
					If Not (IndexSortWrite(MstrReadIdxFileName, lngAllSize)) Then
						Exit Try
					End If
					' The sort moves slots, so DataWrite must reload its cached slot numbers.
					MstrWriteTableName = ""
					If Not (MfnSetTableInfoFlag(VstrTableName, VshtIndexNumber, 10, "0")) Then
						Exit Try
					End If
				End If

				fioAmsIdxRead = New FileStream(MstrBriraRenPath & MstrReadIdxFileName & IDXDATA_EXT, FileMode.Open, FileAccess.Read)
				fioAmsIdxRead.Seek(0, SeekOrigin.Begin)
				' Entry count is file length over entry width; for example, 410 bytes at width 41
				' give 10 entries.
				MlngReadIndexCnt = CLng(fioAmsIdxRead.Length / lngAllSize)
				fioAmsIdxRead.Close()

				' The selection must give one item for each key field of the index.
				If VstcIndexSelectInfo.Length <> MsdcIndexPosLen.Count Then
					MstrErrCode = ERR_STATUS.ERR_FIELDINFO
					Exit Try
				End If
				' Set only after every step succeeds, so a failed call makes the next one load
				' again.
				MstrReadTableName = VstrTableName
			End If

			' SearchIndexRead puts the first and last matching slots in MlngDataPosMin and
			' MlngDataPosMax.
			If Not (SearchIndexRead(MstrReadIdxFileName, VstcIndexSelectInfo, MlngIdxDataSize, VenuCompare, MlngDataPosMin, MlngDataPosMax, True)) Then
				Exit Try
			End If

			MshtDataPosIdxNo = CShort(VshtIndexNumber)
			' The search leaves no current record, so DataSelect NEXT and PREV fail until FIRST or
			' LAST has read one.
			MlngDataPos = -1

			' A run at slots 3-5 counts 3; with COMP_NEQ and 10 entries the count becomes 7.
			RlngCount = MlngDataPosMax - MlngDataPosMin + 1
			If VenuCompare = COMPPARE.COMP_NEQ Then
				RlngCount = MlngReadIndexCnt - RlngCount
			End If

			MstrErrCode = ERR_STATUS.NO_ERR
			DataSelectCount = True
			Exit Try

		Catch ExErr As Exception
			MstrErrCode = ERR_STATUS.ERR_SYSTEM
			MstrExErr = ExErr
		Finally
			If blnSetInf Then
				DataSelectCount = MfnLockTableInfoFlagFinally(VstrTableName, ERW_TABLE.EWT_READ, False, DataSelectCount)
			End If
			If Not IsNothing(sbTrsc) Then
				sbTrsc.Close()
				sbTrsc.Dispose()
			End If
			If Not IsNothing(sbAmsTD) Then
				sbAmsTD.Close()
				sbAmsTD.Dispose()
			End If
			If Not IsNothing(fioAmsIdxRead) Then
				fioAmsIdxRead.Close()
				fioAmsIdxRead.Dispose()
			End If
			If Not IsNothing(fioExIdxRead) Then
				fioExIdxRead.Close()
				fioExIdxRead.Dispose()
			End If
			System.IO.File.Delete(MstrBriraRenPath & IDXDATA_TMP)
		End Try

	End Function

End Class
