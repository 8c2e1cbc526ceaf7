Option Strict On
Option Explicit On
Imports System.Runtime.InteropServices

''' <summary>
''' P/Invoke entry points for VsamEx.dll, plus the constants its calls take and return. Declare
''' statements with no charset modifier marshal String as ANSI. Every ByRef String the library fills,
''' and every String it returns, is tagged AnsiBStr to match the BSTR entry points named in each
''' Alias, except on the calls that Form1 makes, which are tagged LPStr (a char pointer), the form
''' that Mono marshals. A ByVal String is passed as a writable ANSI buffer (VBByRefStr), and the
''' text the library writes there comes back in the caller's variable, at the length the caller
''' gave it: so VsamRebuild's R_ResultsBuffer and VsamEncrypt's Result, which name no BSTR entry
''' point, return their text. Windows matches DLL file names case-insensitively, so VsamEx.dll and
''' Vsamex.dll load the same library.
''' </summary>
Module VsamExNet
    'Return codes for VsamEx API functions
    Public Const VIS_OK As Short = 0 'Function completed successfully
    ''' <summary>
    ''' Every failure code is nonzero, so success checks compare with VIS_OK rather than with any
    ''' particular error.
    ''' </summary>
    Public Const VIS_NOT_FOUND As Short = 1 'Record not found
    Public Const VIS_UPDATE_VIOLATION As Short = 2 'Attempt to rewrite record with primary key change
    Public Const VIS_ACCESS_DENIED As Short = 3 'Write attempt when file is read-only
    Public Const VIS_BAD_DATASET_NUMBER As Short = 4 'Bad file handle
    ''' <summary>
    ''' Same value as VIS_BAD_DATASET_NUMBER. In a Select Case that lists both, only the first
    ''' matching Case runs, so give them one branch.
    ''' </summary>
    Public Const VIS_BAD_HANDLE As Short = 4 'Bad file handle
    Public Const VIS_BAD_FORMAT As Short = 5 'Bad argument to function
    Public Const VIS_INVALID_KEY As Short = 6 'Primary key not unique
    Public Const VIS_BAD_PARAMETER_VALUE As Short = 7 'Bad rewrite attempt
    Public Const VIS_BAD_FILE As Short = 8 'Bad file format, or attempt to open non-VBISAM file
    Public Const VIS_ALREADY_EXISTS As Short = 9 'Attempt to create a dataset that already exists
    Public Const VIS_NO_ROOM As Short = 10 'Not enough room left to expand a VBISAM file
    Public Const VIS_DISK_FULL As Short = 11 'Either the disk is full or the user has reached the disk quota
    Public Const VIS_OUT_OF_MEMORY As Short = 12 'Not enough room in memory for requested allocation
    Public Const VIS_DOS_ERROR As Short = 13 'Unusual file system error...consult a _doserrno value
    Public Const VIS_DISK_ERROR As Short = 14 'Disk read error
    Public Const VIS_DATA_VALIDITY_CHECK As Short = 15 'Data validity check. Optionally functions.
    Public Const VIS_INVALID_SECONDARY_KEY As Short = 16 'An invalid alternate key value occurred.
    Public Const VIS_SEQUENCE_ERROR As Short = 17 'The sequence of calls to perform a task occurred in error.
    Public Const VIS_OUT_OF_FILE_HANDLES As Short = 18 'Out of file handles.
    Public Const VIS_BUSY As Short = 19 'File is locked or locked record is locked
    Public Const VIS_INVALID_PASSWORD As Short = 20 'Invalid Encryption password
    Public Const VIS_FUNCTION_NOT_AVAILABLE As Short = 21 'Not implemented in this product
    Public Const VIS_INTERUPTED As Short = 22 'An operation was interupted
    Public Const VIS_BAD_PASSWORD As Short = 23  ' Incorrect Encryption Key provided
    Public Const VIS_FIELD_IS_NULL As Short = 24  ' Attempt to fetch an unset field value as a non-String variable
    Public Const VIS_OLD_FILE As Short = 25 ' "Attempt to open VBISAM file created with an incompatible version.
    Public Const VIS_DATASET_FULL As Short = 26 ''Not enough space in current group for record insert, but no new groups available.
    ''' <summary>
    ''' Values jump from 26 to 30, and 27 to 29 have no constant here. Code that maps status values
    ''' to handling therefore needs a default branch, such as falling back to VsamReturnCode text.
    ''' </summary>
    Public Const VIS_NETWORK_NOT_READY As Short = 30 ''Network is not ready for network operations.
    Public Const VIS_HOST_NOT_AVAILABLE As Short = 31 ''Host not available.
    Public Const VIS_SOCKET_ERROR As Short = 32 ''Socket error.
    Public Const VIS_CONNECT_ERROR As Short = 33 ''connect() failed
    Public Const VIS_SOCKET_TIMEOUT As Short = 34 ''Timeout
    Public Const VIS_CONNECTION_REFUSED As Short = 35 ''Connection is refused
    Public Const VIS_MAX_CONNECTIONS_EXCEDED As Short = 36 ''Exceeded maximum number of network connections.

    'licensing Names for VsamOpen AccessMode
    Public Const ADD_OR_REPLACE As Short = 0 ''VsamOpen Only - write a new primary key, OR overwrite an existing primary key value's data
    ''' <summary>
    ''' Update-mode values 0 to 2 reuse the numbers of READ_ONLY, READ_WRITE and READ_ONLY_SHARED.
    ''' All are plain Short, so nothing at compile time stops one group being passed where the other
    ''' is expected.
    ''' </summary>
    Public Const ADD_ONLY As Short = 1 ''VsamOpen Only - write a new primary key ONLY (error if the primary key already exists)
    Public Const REPLACE_ONLY As Short = 2 ''VsamOpen Only - Overwrite an existing primary key value's data ONLY (error if the primary key is not found)I

    'access modes for VsamOpen function
    Public Const READ_ONLY As Short = 0 'Read Only, No Locking Permitted
    Public Const READ_WRITE As Short = 1 'Read Write, No Locking Permitted
    ''' <summary>
    ''' Each synonym pair shares one value, so either spelling makes the same call.
    ''' </summary>
    Public Const READ_ONLY_SHARE As Short = 2 ''(synonym for READ_ONLY_SHARED
    Public Const READ_ONLY_SHARED As Short = 2 ''Read Only, Locking Permitted
    Public Const READ_WRITE_SHARE As Short = 3 ''(synonym for READ_WRITE_SHARED
    Public Const READ_WRITE_SHARED As Short = 3 ''Read Write, Locking Permitted
    Public Const NO_SERVER As Short = 4

    'Access options to VsamGet
    Public Const XLOOKUP As Short = 1 ''Lookup value in selector_field set equal to selector_key
    Public Const XNEXT As Short = 2 ''Return next record, if any.
    Public Const XPREVIOUS As Short = 4 ''Return Previous record, if any.
    Public Const XCURRENT As Short = 8 ''Return current record, if any.
    Public Const XANY As Short = 16 ''Return value in selector key >= selector_key
    Public Const XEQ As Short = 32 ''Primary key form of ANY.
    Public Const XBEGINS As Short = 64 ''Value must begin with characters in selector_key.
    Public Const XNOT As Short = 128 ''Opposite relation.
    Public Const XLT As Short = 256 ''Opposite of ANY.
    Public Const XGT As Short = 512 ''Return value in selector key > selector_key
    Public Const XLE As Short = 1024 ''Return value in selector key <= selector_key
    Public Const XGE As Short = 2048 ''Opposite of LT.
    Public Const XGET_DATA As Short = 4096 ''Return data of record selected
    Public Const XNO_DATA As Short = 8192 ''Do not return record data (ignored in VBISAM, data is always returned)
    Public Const XNATIVE As Short = 16384 ''Use native byte ordering for numbers for selector key (ignored in VBISAM
    ''' <summary>
    ''' -32768 is the sign bit of a Short (&amp;H8000), the only way to write bit 15 in this type.
    ''' Any mask that includes it is negative: XNEXT Or XFAST_READ = -32766.
    ''' </summary>
    Public Const XFAST_READ As Short = -32768 ''Unlocked fast read (unsupported operation in VBISAM)

    ' Report File Types for vReportEx()
    Public Const RPT_FMT_CSVHDR As Short = 1 ''Direct CSV header report
    Public Const RPT_FMT_CSVDATA As Short = 2 ''Direct CSV data report
    Public Const RPT_FMT_HRPTHDR As Short = 3 ''Direct human readable headers
    Public Const RPT_FMT_HRPTSEP As Short = 4 ''Direct human readable separator bar
    Public Const RPT_FMT_HRPTDATA As Short = 5 ''Direct human readable data
    Public Const RPT_FMT_VRPTREC As Short = 6 ''Direct Variable Length Record Report
    Public Const RPT_FMT_HTMLTBLHEAD As Short = 7 ''Direct html table header line
    Public Const RPT_FMT_HTMLTBLBODY As Short = 8 ''Direct html table body lines
    Public Const RPT_FMT_FROM_CSV_HDR As Short = 9 ''Generate a CSV header from a VBISAM report
    ''' <summary>
    ''' Stays reserved so that 11 to 13 keep their numbers, which the report calls receive as raw
    ''' Shorts.
    ''' </summary>
    Public Const RPT_FMT_FROM_CSV_SEP As Short = 10 '' ""Not Used""
    Public Const RPT_FMT_FROM_CSV_DATA As Short = 11 ''Generate a CSV data format from a VBISAM report relative to
    Public Const RPT_FMT_XML As Short = 12 ''Convert a vreport to XML data format
    Public Const RPT_FMT_INI As Short = 13 ''Convert a vreport to Property=Value store format

    'Destination of returned field set for VsamGet and VsamGetWithLock
    Public Const FLDS_ACTIVE As Short = 0 ''Fetch all fields, including all fields which are undefined
    Public Const FLDS_DELETED As Short = 1 ''Fetch defined fields
    Public Const FLDS_ALL As Short = 2 ''Fetch all defined fields
    Public Const FLDS_NORMAL As Short = 3 ''Fetch fields which are defined but are not deleted 
    'Batch file options
    Public Const BATCH_NOT_AUTO_COMMIT As Short = 1 'Don't auto commit
    Public Const BATCH_QUIT_ON_ERROR As Short = 2

    'Optional input for VsamPut.
    Public Const OPTUPD_NOTFOUND_OK As Short = 1 ''Do not return invalid key if the primary key value is a unique one.
  
    ''' <summary>
    ''' These go in the options Short of VsamSearch. KEYS_ONLY is 0, so it is what an unset variable
    ''' requests.
    ''' </summary>
    Public Const SRCH_OPT_KEYS_ONLY As Short = 0  '' Display only Keys.
    Public Const SRCH_OPT_KEYS_AND_DATA As Short = 1  '' Display Keys and the data.
    Public Const SRCH_OPT_DYNASET As Short = 2  ' ' Locate and stores Primary Keys in the files Param1 and Param2.
    ''' <summary>
    ''' -1 has every bit set in a Short, so it must be passed alone. Or-ing it with any other option
    ''' still yields -1.
    ''' </summary>
    Public Const SRCH_OPT_CANCEL As Short = -1  ' ' Cancel current search in progress.

    Public Const MAX_XREF_COUNTS As Short = 46

    ''' <summary>
    ''' Filled by VsamInfo through a ByRef argument, so member order and widths must mirror the
    ''' native layout. A VB Structure is laid out sequentially by default, with Integer at 4 bytes
    ''' and Short at 2, giving 4×4 + 2×2 + 4×4 + 40×4 = 196 bytes. The two Shorts together fill one
    ''' 4-byte slot, which keeps nPrimRecs aligned. Adding, removing or reordering a member shifts
    ''' every field after it.
    ''' </summary>
    Public Structure VBISAMInfoStruct
        Dim nrecords As Integer          ''    Curent number of valid records in dataset
        Dim grp_size As Integer          ''    Size of each group
        Dim gps_used As Integer          ''    Number of active groups in use
        Dim gps_unused As Integer        ''    Number of unused groups
        Dim max_key_len As Short           ''    Max key length
        Dim num_fields As Short            ''    Number of defined fields
        Dim nPrimRecs As Integer            '' Total number of primary key value rows which have ever been written 
                                            '' (Or equivelent number of internal cross-reference records for databases version 5 or lower).
        Dim useXrefCounts As Integer         ''True if database version is 5 or lower, False if version is 7.0 or higher.
        ''' <summary>
        ''' Reserved members hold their place so the XrefCount fields keep their offsets.
        ''' </summary>
        Dim reserved2 As Integer
        Dim reserved3 As Integer

        ' tally information beginning with database version 5 of VBISAM. Used by utility programs 
        ' to quickly estimate output file size. Records deleted via VsamDelete and VsamCancel do not decrement these counts.
        ' Instead, their combined usage is decremented with no return to available storage space until the database is 
        ' rebuilt with an updatable VsamEx.dll or when the application writes LSNs in the same group to disc via function
        ' VsamFlush. These counts are also completely rebuilt by VsamMakeMap and VsamRebuild. 
        ' Unused as of dataset version 7. As of dataset version 7, the Total Size of a database 
        ' which is not being updated by a concurrent process is the Sum of  the values in gps_used and gps_unused. 
        Dim XrefCount00 As Integer
        Dim XrefCount01 As Integer
        Dim XrefCount02 As Integer
        Dim XrefCount03 As Integer
        Dim XrefCount04 As Integer
        Dim XrefCount05 As Integer
        Dim XrefCount06 As Integer
        Dim XrefCount07 As Integer
        Dim XrefCount08 As Integer
        Dim XrefCount09 As Integer
        Dim XrefCount10 As Integer
        Dim XrefCount11 As Integer
        Dim XrefCount12 As Integer
        Dim XrefCount13 As Integer
        Dim XrefCount14 As Integer
        Dim XrefCount15 As Integer
        Dim XrefCount16 As Integer
        Dim XrefCount17 As Integer
        Dim XrefCount18 As Integer
        Dim XrefCount19 As Integer
        Dim XrefCount20 As Integer
        Dim XrefCount21 As Integer
        Dim XrefCount22 As Integer
        Dim XrefCount23 As Integer
        Dim XrefCount24 As Integer
        Dim XrefCount25 As Integer
        Dim XrefCount26 As Integer
        Dim XrefCount27 As Integer
        Dim XrefCount28 As Integer
        Dim XrefCount29 As Integer
        Dim XrefCount30 As Integer
        Dim XrefCount31 As Integer
        Dim XrefCount32 As Integer
        Dim XrefCount33 As Integer
        Dim XrefCount34 As Integer
        Dim XrefCount35 As Integer
        Dim XrefCount36 As Integer
        Dim XrefCount37 As Integer
        Dim XrefCount38 As Integer
        Dim XrefCount39 As Integer
    End Structure



#Region "Basic File Functions"


    ''' <summary>
    ''' The same EncryptKey parameter appears on VsamOpen and on the whole-file calls VsamVal,
    ''' VsamMakeMap, VsamRebuild, VsamExportDdf, VsamImportDdf and VsamSearch. Those calls take a
    ''' dataset name rather than a handle.
    ''' </summary>
    Public Declare Function VsamCreate Lib "VsamEx.dll" (ByVal DatasetName As String, ByVal GroupSize As Integer, ByVal EncryptKey As String) As Short
    'VsamAddField(
    '  ByVal DatasetHandle as Long,
    '  ByVal FieldName as string,
    '  ByVal FieldType as string,
    '  ByVal Dimension as short,
    '  ByVal IsIndex as boolean,
    '  ByVal Width as short,
    '  ByVal Just as string,
    '  byref R_Fldno as short)
    Public Declare Function VsamAddField Lib "Vsamex.dll" (ByVal DatasetHandle As Integer, ByVal FieldName As String, ByVal FieldType As String, ByVal Dimension As Short, ByVal IsIndex As Boolean, ByVal Width As Short, ByVal Just As String, ByRef R_Fldno As Short) As Short

    Public Declare Function VsamSetFieldAttribute Lib "Vsamex.dll" (ByVal DatasetHandle As Integer, ByVal FieldName As String, ByVal AttributeName As String, ByVal AttributeData As String) As Short
    Public Declare Function VsamDeleteField Lib "Vsamex.dll" (ByVal DatasetHandle As Integer, ByVal FieldName As String) As Short

    '    vKill(ByVal DatasetName As String) as Short
    Public Declare Function VsamKill Lib "Vsamex.dll" (ByVal DatasetName As String) As Short

    '    vOpen(
    '      ByVal DatasetName As String,
    '      ByVal AccessMode as short,
    '      ByRef R_DatasetHandle as long,
    '      ByVal LicenseKey as string,
    '      ByVal EncryptKey as string) as Short
    Public Declare Function VsamOpen Lib "Vsamex.dll" (ByVal DatasetName As String, ByVal AccessMode As Short, ByRef R_DatasetHandle As Integer, ByVal LicenseKey As String, ByVal EncryptKey As String) As Short

    '    VsamFlush(ByVal DatasetHandle as Long) as short
    Public Declare Function VsamFlush Lib "Vsamex.dll" (ByVal DatasetHandle As Integer) As Short

    '    VsamClose(ByVal DatasetHandle as Long) as short
    Public Declare Function VsamClose Lib "Vsamex.dll" (ByVal DatasetHandle As Integer) As Short

#End Region

#Region "Store And Fetch Functions"
    '    VsamStoreField(
    '      ByVal DatasetHandle as Long,
    '      ByRef Record as Integer ),
    '      ByVal FieldToStore as string,
    '      ByVal Element as short,
    '      ByVal FieldType as String ),
    '      ByRef FieldData As Object ) As Short
    Public Declare Function VsamStoreStringField Lib "Vsamex.dll" Alias "VsamStoreStringFieldBSTR" (ByVal DatasetHandle As Integer, ByRef Record As Integer, ByVal FieldToStore As String, ByVal Element As Short, ByVal FieldType As String, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef FieldData As String) As Short
    ''' <summary>
    ''' Each Alias must match the DLL export letter for letter, while the .NET name may change
    ''' freely. Native names use Int for 16 bits and Long for 32 bits, so Int16 maps to
    ''' VsamStoreIntField and Int32 to VsamStoreLongField. Record is ByRef, so the library can write
    ''' a handle back into the caller's variable. Pass the same variable later given to VsamPut as
    ''' RecordHandle.
    ''' </summary>
    Public Declare Function VsamStoreInt16Field Lib "Vsamex.dll" Alias "VsamStoreIntField" (ByVal DatasetHandle As Integer, ByRef Record As Integer, ByVal FieldToStore As String, ByVal Element As Short, ByVal FieldType As String, ByRef FieldData As Short) As Short
    Public Declare Function VsamStoreInt32Field Lib "Vsamex.dll" Alias "VsamStoreLongField" (ByVal DatasetHandle As Integer, ByRef Record As Integer, ByVal FieldToStore As String, ByVal Element As Short, ByVal FieldType As String, ByRef FieldData As Integer) As Short
    ''' <summary>
    ''' Goes to the Currency entry point. The Long is passed as its raw 64 bits, with no scaling in
    ''' this declaration.
    ''' </summary>
    Public Declare Function VsamStoreInt64Field Lib "Vsamex.dll" Alias "VsamStoreCurrencyField" (ByVal DatasetHandle As Integer, ByRef Record As Integer, ByVal FieldToStore As String, ByVal Element As Short, ByVal FieldType As String, ByRef FieldData As Long) As Short
    Public Declare Function VsamStoreSingleField Lib "Vsamex.dll" (ByVal DatasetHandle As Integer, ByRef Record As Integer, ByVal FieldToStore As String, ByVal Element As Short, ByVal FieldType As String, ByRef FieldData As Single) As Short
    Public Declare Function VsamStoreDoubleField Lib "Vsamex.dll" (ByVal DatasetHandle As Integer, ByRef Record As Integer, ByVal FieldToStore As String, ByVal Element As Short, ByVal FieldType As String, ByRef FieldData As Double) As Short

    'VsamStoreFieldFromString(
    '  ByVal DatasetHandle as Long,
    '  ByByref Record as Long,
    '  ByVal FieldToStore as string,
    '  ByVal Element as short,
    '  ByVal FieldData as string) as short
    Public Declare Function VsamStoreFieldFromString Lib "Vsamex.dll" Alias "VsamStoreFieldFromStringBSTR" (ByVal DatasetHandle As Integer, ByRef Record As Integer, ByVal FieldToStore As String, ByVal Element As Short, <MarshalAs(UnmanagedType.LPStr)> ByRef FieldData As String) As Short
    'VsamSetFieldToNull(
    '  ByVal DatasetHandle as Long,
    '  ByVal Record as Long,
    '  ByVal FieldToSet as string,
    '  ByVal FieldType as string,
    '  ByVal Element as short) as short
    Public Declare Function VsamSetFieldToNull Lib "Vsamex.dll" (ByVal DatasetHandle As Integer, ByVal Record As Integer, ByVal FieldToSet As String, ByVal FieldType As String, ByVal Element As Short) As Short

    '    vPut(ByVal DatasetHandle As Long, ByVal RecordKey As String, ByVal RecordHandle As Long, ByVal UpdateMode As short) as Short
    Public Declare Function VsamPut Lib "Vsamex.dll" (ByVal DatasetHandle As Integer, ByVal RecordKey As String, ByVal RecordHandle As Integer, ByVal UpdateMode As Short) As Short
    Public Declare Function VsamPutWithUnlock Lib "Vsamex.dll" (ByVal DatasetHandle As Integer, ByVal RecordKey As String, ByVal RecordHandle As Integer, ByVal UpdateMode As Short) As Short

    '    vGet(ByVal DatasetHandle as long, ByVal IndexField as string,  ByVal options as short, ByVal SelectorKey as string, ByRef R_SecondaryKey as string, ByRef R_PrimaryKey as string, byref R_RecordHandle as long) as short
    Public Declare Function VsamGet Lib "Vsamex.dll" Alias "VsamGetBSTR" (ByVal DatasetHandle As Integer, ByVal IndexField As String, ByVal options As Short, ByVal SelectorKey As String, <MarshalAs(UnmanagedType.LPStr)> ByRef R_SecondaryKey As String, <MarshalAs(UnmanagedType.LPStr)> ByRef R_PrimaryKey As String, ByRef R_RecordHandle As Integer) As Short
    ''' <summary>
    ''' Out keys come back through AnsiBStr. After the call, the marshaler converts whatever string
    ''' the library leaves there back into the .NET variable. Options takes the X constants above.
    ''' </summary>
    Public Declare Function VsamGetWithLock Lib "Vsamex.dll" Alias "VsamGetWithLockBSTR" (ByVal DatasetHandle As Integer, ByVal IndexField As String, ByVal Options As Short, ByVal SelectorKey As String, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef R_SecondaryKey As String, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef R_PrimaryKey As String, ByRef R_RecordHandle As Integer) As Short

    'VsamFetchField(
    '  ByVal DatasetHandle As Long,
    '  ByVal Record As Long, 
    '  ByVal FieldToFetch as string, 
    '  ByVal Element as short, 
    '  ByVal FieldType as string, 
    '  ByRef R_FieldData as Object ) as Short
    Public Declare Function VsamFetchStringField Lib "Vsamex.dll" Alias "VsamFetchSringFieldBSTR" (ByVal DatasetHandle As Integer, ByVal Record As Integer, ByVal FieldToFetch As String, ByVal Element As Short, ByVal FieldType As String, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef R_FieldData As String) As Short
    ''' <summary>
    ''' This is the 16-bit fetch, so R_FieldData is a Short. VIS_FIELD_IS_NULL is the code for
    ''' fetching an unset field into a non-String variable. Numeric fetches must check for it before
    ''' using R_FieldData.
    ''' </summary>
    Public Declare Function VsamFetchIntField Lib "Vsamex.dll" (ByVal DatasetHandle As Integer, ByVal Record As Integer, ByVal FieldToFetch As String, ByVal Element As Short, ByVal FieldType As String, ByRef R_FieldData As Short) As Short
    Public Declare Function VsamFetchLongField Lib "Vsamex.dll" (ByVal DatasetHandle As Integer, ByVal Record As Integer, ByVal FieldToFetch As String, ByVal Element As Short, ByVal FieldType As String, ByRef R_FieldData As Integer) As Short
    Public Declare Function VsamFetchSingleField Lib "Vsamex.dll" (ByVal DatasetHandle As Integer, ByVal Record As Integer, ByVal FieldToFetch As String, ByVal Element As Short, ByVal FieldType As String, ByRef R_FieldData As Single) As Short
    Public Declare Function VsamFetchDoubleField Lib "Vsamex.dll" (ByVal DatasetHandle As Integer, ByVal Record As Integer, ByVal FieldToFetch As String, ByVal Element As Short, ByVal FieldType As String, ByRef R_FieldData As Double) As Short
    ''' <summary>
    ''' Currency entry point again; R_FieldData receives the raw 64 bits.
    ''' </summary>
    Public Declare Function VsamFetchInt64Field Lib "Vsamex.dll" Alias "VsamFetchCurrencyField" (ByVal DatasetHandle As Integer, ByVal Record As Integer, ByVal FieldToFetch As String, ByVal Element As Short, ByVal FieldType As String, ByRef R_FieldData As Long) As Short

    'VsamFetchFieldAsString(
    '  ByVal DatasetHandle as Long,
    '  ByVal Record as long,
    '  ByVal FieldToFetch as string,
    '  ByVal Element as short,
    '  ByRef R_FieldData as string ) as Short
    Public Declare Function VsamFetchFieldAsString Lib "Vsamex.dll" Alias "VsamFetchFieldAsStringBSTR" (ByVal DatasetHandle As Integer, ByVal Record As Integer, ByVal FieldToFetch As String, ByVal Element As Short, <MarshalAs(UnmanagedType.LPStr)> ByRef R_FieldData As String) As Short

    'VsamFetchCsv(
    '  ByVal DatasetHandle as Long,
    '  ByVal RecordKey as string,
    '  ByVal RecordHandle as Long,
    '  ByVal FieldsToFetch as string,
    '  ByVal FieldTypes as string ) as string
    Public Declare Function VsamFetchCsv Lib "Vsamex.dll" Alias "VsamFetchCsvBSTR" (ByVal DatasetHandle As Integer, ByVal RecordKey As String, ByVal RecordHandle As Integer, ByVal FieldsToFetch As String, ByVal FieldTypes As String) As <MarshalAs(UnmanagedType.AnsiBStr)> String
    Public Declare Function VsamFreeRec Lib "Vsamex.dll" (ByVal RecordHandle As Integer) As Short
#End Region

#Region "General Record Operations"
    '    vDelete(ByVal DatasetHandle As Long, ByVal RecordKey As String   ) as Short
    Public Declare Function VsamDelete Lib "Vsamex.dll" (ByVal DatasetHandle As Integer, ByVal RecordKey As String) As Short
    'VsamBOF(
    '  ByVal DatasetHandle as Long,
    '  ByVal IndexField as string ) as short
    Public Declare Function VsamBOF Lib "Vsamex.dll" (ByVal DatasetHandle As Integer, ByVal IndexField As String) As Short

    'VsamEOF(
    '  ByVal DatasetHandle as Long,
    '  ByVal IndexField as string ) as short
    Public Declare Function VsamEOF Lib "Vsamex.dll" (ByVal DatasetHandle As Integer, ByVal IndexField As String) As Short

    'VsamBatchCreate(
    '  ByVal DatasetHandle as Long,
    '  ByVal BatchName as string,
    '  ByVal BatchOptions as Long) as long
    Public Declare Function VsamBatchCreate Lib "Vsamex.dll" (ByVal DatasetHandle As Integer, ByVal BatchName As String, ByVal BatchOptions As Integer) As Integer

    'VsamBatchCancel(
    '  ByVal DatasetHandle as Long) as long
    Public Declare Function VsamBatchCancel Lib "Vsamex.dll" (ByVal DatasetHandle As Integer) As Integer
    'VsamBatchCommit(
    '  ByVal DatasetHandle as Long) as long
    Public Declare Function VsamBatchCommit Lib "Vsamex.dll" (ByVal DatasetHandle As Integer) As Integer
    'VsamBatchErrors(
    '  ByVal DatasetHandle as Long) as string
    Public Declare Function VsamBatchErrors Lib "Vsamex.dll" Alias "VsamBatchErrorsBSTR" (ByVal DatasetHandle As Integer) As <MarshalAs(UnmanagedType.AnsiBStr)> String
    'VsamBatchStatus(
    '  ByVal DatasetHandle as Long) as string
    Public Declare Function VsamBatchStatus Lib "Vsamex.dll" Alias "VsamBatchStatusBSTR" (ByVal DatasetHandle As Integer) As <MarshalAs(UnmanagedType.AnsiBStr)> String

    'VsamMovePtr(
    '  ByVal DatasetHandle as Long,
    '  ByVal Index as string,
    '  ByVal RelativeCount as Long,
    '  ByVal Options as short ) as short
    Public Declare Function VsamMovePtr Lib "Vsamex.dll" (ByVal DatasetHandle As Integer, ByVal IndexField As String, ByVal RelativeCount As Integer, ByVal Options As Short) As Short
    'VsamMovePtrEx(
    '  ByVal DatasetHandle as Long,
    '  ByVal Index as string,
    '  ByRef R_RelativeCount as Long,
    '  ByVal Options as short ) as short
    Public Declare Function VsamMovePtrEx Lib "Vsamex.dll" (ByVal DatasetHandle As Integer, ByVal IndexField As String, ByRef RelativeCount As Integer, ByVal Options As Short) As Short


    'VsamCancel(
    '  ByVal DatasetHandle as Long) as short
    Public Declare Function VsamCancel Lib "Vsamex.dll" (ByVal DatasetHandle As Integer) As Short

#End Region
#Region "Dictionary Access Functions"

    Public Declare Function VsamWriteDict Lib "Vsamex.dll" (ByVal DatasetHandle As Integer, ByVal DictKey As String, ByVal DictContents As String) As Short
    'VsamReadDict(
    '  ByVal DatasetHandle as Long,
    '  ByRef R_DictKey as string,
    '  ByRef R_DictContents as string,
    '  ByVal options as short ) as short
    Public Declare Function VsamReadDict Lib "Vsamex.dll" Alias "VsamReadDictBSTR" (ByVal DatasetHandle As Integer, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef DictKey As String, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef DictContents As String, ByVal options As Short) As Short
    Public Declare Function VsamDeleteDict Lib "Vsamex.dll" (ByVal DatasetHandle As Integer, ByVal DictKey As String) As Short
    Public Declare Function VsamSetDictBof Lib "Vsamex.dll" (ByVal DatasetHandle As Integer) As Short
    Public Declare Function VsamSetDictEof Lib "Vsamex.dll" (ByVal DatasetHandle As Integer) As Short
#End Region
#Region "List Operations"
    Public Declare Function VsamWriteList Lib "Vsamex.dll" (ByVal DatasetHandle As Integer, ByVal ListNumber As Short, ByVal DictKey As String, ByVal DictContents As String) As Short
    'VsamReadList(
    '  ByVal DatasetHandle As Long,
    '  ByVal ListNumber as short,
    '  ByRef R_DictKey as string,
    '  ByRef R_DictContents as string,
    '  ByVal options as short ) as short
    Public Declare Function VsamReadList Lib "Vsamex.dll" Alias "VsamReadListBSTR" (ByVal DatasetHandle As Integer, ByVal ListNumber As Short, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef DictKey As String, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef DictContents As String, ByVal options As Short) As Short
    Public Declare Function VsamDeleteList Lib "Vsamex.dll" (ByVal DatasetHandle As Integer, ByVal ListNumber As Short, ByVal DictKey As String) As Short

    Public Declare Function VsamSetListBof Lib "Vsamex.dll" (ByVal DatasetHandle As Integer, ByVal ListNumber As Short) As Short
    Public Declare Function VsamSetListEof Lib "Vsamex.dll" (ByVal DatasetHandle As Integer, ByVal ListNumber As Short) As Short

#End Region
#Region "Status And Info Return Functions"
    'VsamInfo(
    '  ByVal DatasetHandle as Long,
    '  ByRef VBISAMInfoStruct as VsamExNet.VBISAMInfoStruct) as short
    Public Declare Function VsamInfo Lib "Vsamex.dll" (ByVal DatasetHandle As Integer, ByRef VBISAMInfoStruct As VBISAMInfoStruct) As Short
    'VsamReturnCode(
    '  ByVal FunctionReturnCode as short ) as string
    Public Declare Function VsamReturnCode Lib "Vsamex.dll" Alias "VsamReturnCodeBSTR" (ByVal FunctionReturnCode As Short) As <MarshalAs(UnmanagedType.AnsiBStr)> String

    ''' <summary>
    ''' The Ex form returns a status Short and passes the text back through a ByRef string, so a
    ''' failed lookup can be told apart from empty text. VsamReturnCode returns the text alone.
    ''' </summary>
    Public Declare Function VsamReturnCodeEx Lib "Vsamex.dll" Alias "VsamReturnCodeExBSTR" (ByVal FunctionReturnCode As Short, <MarshalAs(UnmanagedType.LPStr)> ByRef R_ReturnCodeText As String) As Short
    Public Declare Function VsamCb Lib "Vsamex.dll" Alias "VsamCbBSTR" (ByVal DatasetHandle As Integer) As <MarshalAs(UnmanagedType.AnsiBStr)> String
    ''' <summary>
    ''' Same pattern as VsamReturnCodeEx, applied to the control-block text of an open handle.
    ''' </summary>
    Public Declare Function VsamCbEx Lib "Vsamex.dll" Alias "VsamCbExBSTR" (ByVal DatasetHandle As Integer, <MarshalAs(UnmanagedType.LPStr)> ByRef R_ControlBlockText As String) As Short
    'VsamGetFieldAttribute(
    '  ByVal DatasetHandle as Long,
    '  ByVal FieldName as string,
    '  ByVal AttributeName as string,
    '  ByRef R_AttribureData as string ) as short
    Public Declare Function VsamGetFieldAttribute Lib "Vsamex.dll" Alias "VsamGetFieldAttributeBSTR" (ByVal DatasetHandle As Integer, ByVal FieldName As String, ByVal AttributeName As String, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef R_AttribureData As String) As Short
    Public Declare Function VsamEnumFieldAttributes Lib "Vsamex.dll" Alias "VsamEnumFieldAttribBSTR" (ByVal DatasetHandle As Integer, ByVal FieldName As String, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef R_FieldAttributes As String, ByRef R_NumFieldAttributes As Short) As Short

    Public Declare Function VsamEnumAttribValues Lib "Vsamex.dll" Alias "VsamEnumAttribValuesBSTR" (ByVal DatasetHandle As Integer, ByVal Options As Short, ByVal AttributeName As String, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef R_AttributeValues As String, ByRef R_NumFields As Short) As Short
    Public Declare Function VsamExtendedError Lib "Vsamex.dll" (ByVal DatasetHandle As Integer, ByRef R_ExtError As Short) As Short
#End Region
#Region "Lock, Unlock File and Hash Functions"
    'VsamLock(
    '  ByVal DatasetHandle as Long,
    '  ByVal key as string ) as short
    Public Declare Function VsamLock Lib "Vsamex.dll" (ByVal DatasetHandle As Integer, ByVal key As String) As Short
    'VsamUnLock(
    '  ByVal DatasetHandle as Long,
    '  ByVal key as string ) as short
    Public Declare Function VsamUnlock Lib "Vsamex.dll" (ByVal DatasetHandle As Integer, ByVal key As String) As Short
    ''' <summary>
    ''' Returns a 64-bit Long instead of a Short status like the other calls, so its result is not
    ''' compared with the VIS_ codes.
    ''' </summary>
    Public Declare Function VmxHash Lib "Vsamex.dll" (ByVal DatasetHandle As Integer, ByVal key As String) As Long
#End Region
#Region "Database Validate And Rebuild Functions"
    'VsamVal(
    '  ByVal DatabaseName as String,
    '  ByRef R_ResultsBuffer as string,
    '  ByVal options as short,
    '  ByRef R_GroupCount as Integer,
    '  ByVal EncryptKey as string ) as short
    Public Declare Function VsamVal Lib "Vsamex.dll" Alias "VsamValBSTR" (ByVal DatabaseName As String, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef R_ResultsBuffer As String, ByVal options As Short, ByRef R_GroupCount As Integer, ByVal EncryptKey As String) As Short

    'VsamMakeMap(
    '  ByVal DatabaseName as String,
    '  ByRef R_GroupCount as Integer,
    '  ByVal EncryptKey as string ) as short
    Public Declare Function VsamMakeMap Lib "Vsamex.dll" (ByVal DatabaseName As String, ByRef R_GroupCount As Integer, ByVal EncryptKey As String) As Short

    'VsamRebuild(
    '  ByVal DatabaseName as String,
    '  ByRef R_ResultsBuffer as string,
    '  ByVal options as short,
    '  ByRef R_Phase as Integer,
    '  ByRef R_GroupCount as Integer,
    '  ByVal LicenseKey as string, 
    '  ByVal EncryptKey as string ) as short
    Public Declare Function VsamRebuild Lib "Vsamex.dll" (ByVal DatabaseName As String, ByVal R_ResultsBuffer As String, ByVal options As Short, ByRef R_Phase As Integer, ByRef R_GroupCount As Integer, ByVal LicenseKey As String, ByVal EncryptKey As String) As Short
#End Region
#Region "Data Snapshot For SQL"
    'VsamSnapRecord(
    '  ByVal RecordHandle as Long,
    '  ByRef R_PrimaryKey as string,
    '  ByRef R_StringRecord as string ) as short
    Public Declare Function VsamSnapRecord Lib "Vsamex.dll" Alias "VsamSnapRecordBSTR" (ByVal RecordHandle As Integer, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef PrimaryKey As String, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef StringRecord As String) As Short
#End Region
#Region "Encrypt Data"

    '    vEncrypt(
    '      ByVal Data As String,
    '      ByVal lData As long,
    '      ByVal eKey As String,
    '      ByVal CryptOpt As Short,
    '      ByRef Result As String,
    '      ByVal lResult As Long ) as short
    Public Declare Function VsamEncrypt Lib "Vsamex.dll" (ByVal Data As String, ByVal lData As Integer, ByVal eKey As String, ByVal CryptOpt As Integer, ByVal Result As String, ByVal lResult As Integer) As Short
#End Region
    '    vReport(
    '      ByVal DatasetHandle As long,	
    '      ByVal PrimaryKey as string,	
    '      ByVal RecordHandle As Long,	
    '      ByVal FieldList As string,	
    '      ByVal Options As Short,	
    '      ByVal Extra as string ) as String
    Public Declare Function VsamReport Lib "Vsamex.dll" Alias "VsamReportBSTR" (ByVal DatasetHandle As Integer, ByVal PrimaryKey As String, ByVal RecordHandle As Integer, ByVal FieldList As String, ByVal options As Short, ByVal Extra As String) As <MarshalAs(UnmanagedType.AnsiBStr)> String
    '    vReportEx(
    '      ByVal DatasetHandle As long,	
    '      ByVal PrimaryKey as string,	
    '      ByVal RecordHandle As Long,	
    '      ByVal FieldList As string,	
    '      ByVal Options As Short,	
    '      ByVal Extra as string, 
    '      ByRef R_ReportText as string ) as short
    Public Declare Function VsamReportEx Lib "Vsamex.dll" Alias "VsamReportExBSTR" (ByVal DatasetHandle As Integer, ByVal PrimaryKey As String, ByVal RecordHandle As Integer, ByVal FieldList As String, ByVal Options As Short, ByVal Extra As String, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef R_ReportText As String) As Short

    '    vExportDDF(
    '      ByVal DatabaseName As String,
    '      ByRef R_ResultsBuffer As String,
    '      ByVal EncryptKey As String ) As Short
    Public Declare Function VsamExportDdf Lib "Vsamex.dll" Alias "VsamExportDdfBSTR" (ByVal DatabaseName As String, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef R_ResultsBuffer As String, ByVal EncryptKey As String) As Short
    '    vupdDDF(
    '      ByVal DatabaseName As String,
    '      ByVal NewDataDefString As String,
    '      ByVal EncryptKey As String ) As short
    Public Declare Function VsamImportDdf Lib "Vsamex.dll" (ByVal DatabaseName As String, ByVal NewDataDefString As String, ByVal EncryptKey As String) As Short
    '    vServiceCmd(
    '  ByVal HostName as string,
    '  ByVal Cmd as string,
    '  ByVal Parms as string,
    '  ByVal lData as long,
    '  ByVal Data as string,
    '  ByRef Output as string ) as short
    Public Declare Function VserviceCmd Lib "Vsamex.dll" (ByVal HostName As String, ByVal Cmd As String, ByVal Parms As String, ByVal lData As Integer, ByVal Data As String, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef Output As String) As Short

    '    vKeyCompare(
    '  ByVal LeftKey as string,
    '  ByVal RightKey as string ) as short
    Public Declare Function VsamKeyCompare Lib "Vsamex.dll" (ByVal LeftKey As String, ByVal RightKey As String) As Short

    '    ODSCtl(  ByVal Opt As Short) 
    Public Declare Sub OdsCtl Lib "Vsamex.dll" (ByVal Opt As Integer)
    '    vSearch(
    '      ByVal DatabaseName As String,	
    '      ByVal OutputFileName As String,	
    '      ByVal SearchCommand As String,	
    '      ByVal SearchOptions as short,	
    '      ByRef R_HitCount as Long,	
    '      ByRef R_FieldCount as Long,	
    '      ByRef R_EncryptKey As String ) as short
    Public Declare Function VsamSearch Lib "Vsamex.dll" (ByVal DatabaseName As String, ByVal OutputFileName As String, ByVal SearchCommand As String, ByVal options As Short, ByRef R_HitCount As Integer, ByRef R_FieldCount As Integer, ByVal EncryptKey As String) As Short
End Module
