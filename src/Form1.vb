''' <summary>
''' Windows form that drives a keyed record file through Vsam* calls and edits delimited text
''' through P_* calls. Create builds a file with six named fields and closes it again. Open puts a
''' handle in hwmcb, which Write, the four navigation buttons, Read, Delete and Info then use until
''' Close sets it back to 0. Each file handler passes its last return code to VsamReturnCodeEx and
''' shows the resulting text in txtStatus after the operation's name. The four field buttons take
''' positions from AttNum, ValNum and SvalNum and rewrite CurData or fill NewData.
''' </summary>
Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handle of the open file, shared by every record handler; cmdInfo treats 0 as no open file,
    ''' and cmdCreate and cmdClose put it back to 0 after their close.
    ''' </summary>
    Private hwmcb As Integer = 0

    ''' <summary>
    ''' Runs before any button can be clicked, so every later P_* call in this form happens after
    ''' these settings are made.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FP_Password("FLDPACK_PASSWORD_PLACEHOLDER")
        ' These three strings are set once here and never changed elsewhere in the form, so every
        ' later replace, insert, delete and extract runs with them.
        P_SET_DLMS("-|-", " * ", "%")
        txtFile.Text = ""
    End Sub


    ''' <summary>
    ''' The result of ShowDialog is not checked. On cancel, FileName keeps the empty string set just
    ''' before, so txtFile is cleared.
    ''' </summary>
    Private Sub cmdFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFile.Click
        ' The dialog adds ".vod" when a name is typed without an extension, so txtFile then gets
        ' the full name.
        OpenFileDialog1.DefaultExt = ".vod"
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.ShowDialog()
        txtFile.Text = OpenFileDialog1.FileName
    End Sub

    ''' <summary>
    ''' Sets the same text as the click handler does after ShowDialog returns, so both paths leave
    ''' txtFile holding the chosen name.
    ''' </summary>
    Private Sub OpenFileDialog1_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk
        txtFile.Text = OpenFileDialog1.FileName
    End Sub

    ''' <summary>
    ''' Builds a new file, opens it for read and write, defines six fields and closes it. hwmcb is
    ''' left at 0, so Open must be pressed before records can be written or read.
    ''' </summary>
    Private Sub cmdCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCreate.Click
        Dim fldno, rc As Int16
        Dim recsize As Int32
        Dim filename, password, encryptkey As String
        Dim ecode As String = ""

        ' fldno is passed to every VsamAddField call, so it starts at 0 before the first field is
        ' added.
        fldno = 0
        recsize = 2048

        filename = txtFile.Text
        password = "VSAM_PASSWORD_PLACEHOLDER"
        encryptkey = ""
        ' If creating fails, the open and the field definitions are skipped, and this return code
        ' is the one shown in txtStatus.
        rc = VsamCreate(filename, recsize, encryptkey)
        If rc = VIS_OK Then
            rc = VsamOpen(filename, READ_WRITE, hwmcb, password, encryptkey)
            If rc = VIS_OK Then
                ' Each field name here must match exactly the name used by the store and fetch
                ' calls in the write and read handlers. The record is a row of these six fields,
                ' each at position 1, widths 20, 6, 11, 20, 20 and 20.
                rc = VsamAddField(hwmcb, "String", "$", 1, False, 20, "L", fldno)
                rc = VsamAddField(hwmcb, "Int16", "%", 1, False, 6, "R", fldno)
                rc = VsamAddField(hwmcb, "Int32", "&", 1, False, 11, "R", fldno)
                rc = VsamAddField(hwmcb, "Float32", "!", 1, False, 20, "R", fldno)
                rc = VsamAddField(hwmcb, "Float64", "#", 1, False, 20, "R", fldno)
                rc = VsamAddField(hwmcb, "Int64", "@", 1, False, 20, "R", fldno)
                ' Only the close's return code reaches txtStatus once the open succeeds, because
                ' each VsamAddField result is overwritten by the next.
                rc = VsamClose(hwmcb)
                ' Resetting the handle makes Info report that no file is open, matching the file's
                ' closed state.
                hwmcb = 0
            End If
        End If
        ' rc is reused for the code of this call. The text in ecode is what the status line shows.
        rc = VsamReturnCodeEx(rc, ecode)
        txtStatus.Text = "Create " & ecode

    End Sub

    ''' <summary>
    ''' Opens in shared mode, unlike Create's READ_WRITE. The handle goes into hwmcb whatever the
    ''' result, and a second Open without Close replaces the earlier handle.
    ''' </summary>
    Private Sub cmdOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpen.Click
        Dim rc As Int16 = 0
        Dim filename, password, encryptkey As String
        Dim ecode As String = ""

        password = "VSAM_PASSWORD_PLACEHOLDER"
        encryptkey = ""
        filename = txtFile.Text
        ' Every record handler below reads hwmcb, so this call must succeed before they can work
        ' on the file.
        rc = VsamOpen(filename, READ_WRITE_SHARED, hwmcb, password, encryptkey)
        rc = VsamReturnCodeEx(rc, ecode)
        txtStatus.Text = "Open " & ecode
    End Sub

    ''' <summary>
    ''' hwmcb is set to 0 even when VsamClose fails, so Info will then report no open file either
    ''' way.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Dim rc As Int16
        Dim ecode As String = ""

        rc = VsamClose(hwmcb)
        hwmcb = 0
        rc = VsamReturnCodeEx(rc, ecode)
        txtStatus.Text = "Close " & ecode
    End Sub

    ''' <summary>
    ''' Works on the file name in txtFile, not on hwmcb, and leaves the handle as it was.
    ''' </summary>
    Private Sub cmdKill_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKill.Click
        Dim filename As String
        Dim rc As Int16
        Dim ecode As String = ""

        filename = txtFile.Text
        rc = VsamKill(filename)
        rc = VsamReturnCodeEx(rc, ecode)
        txtStatus.Text = "Kill " & ecode
    End Sub

    ''' <summary>
    ''' The only handler that checks hwmcb before using it. The others pass it to the Vsam* calls as
    ''' it stands.
    ''' </summary>
    Private Sub cmdInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInfo.Click
        Dim msg As String = ""
        Dim rc As Integer

        If hwmcb <> 0 Then
            rc = VsamCbEx(hwmcb, msg)
            If rc = VIS_OK Then
                ' The header is added only after a successful VsamCbEx. On failure, msg is shown
                ' exactly as the call left it.
                msg = msg & "--- Info ---" & vbCrLf
                msg = msg & vbCrLf
            End If

            MsgBox(msg, MsgBoxStyle.OkOnly, "Cb")
        Else
            txtStatus.Text = "No open database"
        End If
    End Sub

    ''' <summary>
    ''' hwmrec starts at 0 and is filled by the first store call. Each text box supplies the string
    ''' for one field.
    ''' </summary>
    Private Sub cmdWrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdWrite.Click
        Dim hwmrec As Int32 = 0
        Dim rc As Int16
        Dim ecode As String = ""

        ' The six store calls build one record handle, which VsamPut writes under the key in
        ' txtKey and VsamFreeRec then releases. The first store that fails stops the write.
        rc = VsamStoreFieldFromString(hwmcb, hwmrec, "String", 1, txtData01.Text)
        If rc = VIS_OK Then rc = VsamStoreFieldFromString(hwmcb, hwmrec, "Int16", 1, txtData02.Text)
        If rc = VIS_OK Then rc = VsamStoreFieldFromString(hwmcb, hwmrec, "Int32", 1, txtData03.Text)
        If rc = VIS_OK Then rc = VsamStoreFieldFromString(hwmcb, hwmrec, "Float32", 1, txtData04.Text)
        If rc = VIS_OK Then rc = VsamStoreFieldFromString(hwmcb, hwmrec, "Float64", 1, txtData05.Text)
        If rc = VIS_OK Then rc = VsamStoreFieldFromString(hwmcb, hwmrec, "Int64", 1, txtData06.Text)
        If rc = VIS_OK Then
            rc = VsamPut(hwmcb, txtKey.Text, hwmrec, ADD_OR_REPLACE)
        End If
        ' The free runs whether or not the stores and the put succeeded. Its result is not
        ' assigned, so txtStatus shows the code from the put or from the store that failed.
        VsamFreeRec(hwmrec)
        rc = VsamReturnCodeEx(rc, ecode)
        txtStatus.Text = "Write " & ecode

    End Sub

    ''' <summary>
    ''' Moves to the beginning of index "%0" and then reads forward once. With keys A, B, C, VsamBOF
    ''' followed by XNEXT lands on A.
    ''' </summary>
    Private Sub cmdFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFirst.Click
        Dim hwmrec As Int32 = 0
        Dim rc As Int16
        Dim secondarykey, primarykey, ecode As String
        Dim selectorkey As String

        selectorkey = ""
        secondarykey = ""
        primarykey = ""
        ecode = ""

        ' "%0" is the index name that every navigation and lookup call in this form uses.
        rc = VsamBOF(hwmcb, "%0")
        If rc = VIS_OK Then
            rc = VsamGet(hwmcb, "%0", XNEXT, selectorkey, secondarykey, primarykey, hwmrec)
            If rc = VIS_OK Then
                ' txtKey is overwritten with the primary key of the record found, so a later Write
                ' or Delete uses that key.
                txtKey.Text = primarykey
                rc = VsamFetchFieldAsString(hwmcb, hwmrec, "String", 1, txtData01.Text)
                rc = VsamFetchFieldAsString(hwmcb, hwmrec, "Int16", 1, txtData02.Text)
                rc = VsamFetchFieldAsString(hwmcb, hwmrec, "Int32", 1, txtData03.Text)
                rc = VsamFetchFieldAsString(hwmcb, hwmrec, "Float32", 1, txtData04.Text)
                rc = VsamFetchFieldAsString(hwmcb, hwmrec, "Float64", 1, txtData05.Text)
                rc = VsamFetchFieldAsString(hwmcb, hwmrec, "Int64", 1, txtData06.Text)
                ' Each fetch's return code is overwritten by the next, so the status shows only
                ' the code from VsamFreeRec.
                rc = VsamFreeRec(hwmrec)
            End If
        End If
        rc = VsamReturnCodeEx(rc, ecode)
        txtStatus.Text = "First " & ecode
    End Sub

    ''' <summary>
    ''' No positioning call comes first, so the step back starts from wherever the last First, Next,
    ''' Previous, Last or Read left the file.
    ''' </summary>
    Private Sub cmdPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrevious.Click
        Dim hwmrec As Int32 = 0
        Dim rc As Int16
        Dim secondarykey, primarykey, ecode As String
        Dim selectorkey As String

        selectorkey = ""
        secondarykey = ""
        primarykey = ""
        ecode = ""
        rc = VsamGet(hwmcb, "%0", XPREVIOUS, selectorkey, secondarykey, primarykey, hwmrec)
        If rc = VIS_OK Then
            txtKey.Text = primarykey
            rc = VsamFetchFieldAsString(hwmcb, hwmrec, "String", 1, txtData01.Text)
            rc = VsamFetchFieldAsString(hwmcb, hwmrec, "Int16", 1, txtData02.Text)
            rc = VsamFetchFieldAsString(hwmcb, hwmrec, "Int32", 1, txtData03.Text)
            rc = VsamFetchFieldAsString(hwmcb, hwmrec, "Float32", 1, txtData04.Text)
            rc = VsamFetchFieldAsString(hwmcb, hwmrec, "Float64", 1, txtData05.Text)
            rc = VsamFetchFieldAsString(hwmcb, hwmrec, "Int64", 1, txtData06.Text)
            rc = VsamFreeRec(hwmrec)
        End If
        rc = VsamReturnCodeEx(rc, ecode)
        txtStatus.Text = "Previous " & ecode
    End Sub

    ''' <summary>
    ''' Looks up the key typed in txtKey. On success, txtKey is replaced by the primary key the call
    ''' returns.
    ''' </summary>
    Private Sub cmdRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRead.Click
        Dim hwmrec As Int32 = 0
        Dim rc As Int16
        Dim key, primarykey, ecode As String
        Dim secondarykey As String

        secondarykey = ""
        primarykey = ""
        ecode = ""

        key = txtKey.Text
        ' Here key takes the place of the selector string, which the navigation handlers pass
        ' empty.
        rc = VsamGet(hwmcb, "%0", XLOOKUP, key, secondarykey, primarykey, hwmrec)
        If rc = VIS_OK Then
            txtKey.Text = primarykey
            rc = VsamFetchFieldAsString(hwmcb, hwmrec, "String", 1, txtData01.Text)
            rc = VsamFetchFieldAsString(hwmcb, hwmrec, "Int16", 1, txtData02.Text)
            rc = VsamFetchFieldAsString(hwmcb, hwmrec, "Int32", 1, txtData03.Text)
            rc = VsamFetchFieldAsString(hwmcb, hwmrec, "Float32", 1, txtData04.Text)
            rc = VsamFetchFieldAsString(hwmcb, hwmrec, "Float64", 1, txtData05.Text)
            rc = VsamFetchFieldAsString(hwmcb, hwmrec, "Int64", 1, txtData06.Text)
            rc = VsamFreeRec(hwmrec)
        End If
        rc = VsamReturnCodeEx(rc, ecode)
        txtStatus.Text = "Lookup " & ecode
    End Sub

    ''' <summary>
    ''' Steps forward from the current position. After First on A, B, C, clicking Next gives B.
    ''' </summary>
    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        Dim hwmrec As Int32 = 0
        Dim rc As Int16
        Dim secondarykey, primarykey, ecode As String
        Dim selectorkey As String

        selectorkey = ""
        secondarykey = ""
        primarykey = ""
        ecode = ""
        rc = VsamGet(hwmcb, "%0", XNEXT, selectorkey, secondarykey, primarykey, hwmrec)
        If rc = VIS_OK Then
            txtKey.Text = primarykey
            rc = VsamFetchFieldAsString(hwmcb, hwmrec, "String", 1, txtData01.Text)
            rc = VsamFetchFieldAsString(hwmcb, hwmrec, "Int16", 1, txtData02.Text)
            rc = VsamFetchFieldAsString(hwmcb, hwmrec, "Int32", 1, txtData03.Text)
            rc = VsamFetchFieldAsString(hwmcb, hwmrec, "Float32", 1, txtData04.Text)
            rc = VsamFetchFieldAsString(hwmcb, hwmrec, "Float64", 1, txtData05.Text)
            rc = VsamFetchFieldAsString(hwmcb, hwmrec, "Int64", 1, txtData06.Text)
            rc = VsamFreeRec(hwmrec)
        End If
        rc = VsamReturnCodeEx(rc, ecode)
        txtStatus.Text = "Next " & ecode
    End Sub

    ''' <summary>
    ''' Mirrors cmdFirst: VsamEOF moves to the end, and one XPREVIOUS read returns the last record,
    ''' C for keys A, B, C.
    ''' </summary>
    Private Sub cmdLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLast.Click
        Dim hwmrec As Int32 = 0
        Dim rc As Int16
        Dim secondarykey, primarykey, ecode As String
        Dim selectorkey As String

        selectorkey = ""
        secondarykey = ""
        primarykey = ""
        ecode = ""

        rc = VsamEOF(hwmcb, "%0")
        If rc = VIS_OK Then
            rc = VsamGet(hwmcb, "%0", XPREVIOUS, selectorkey, secondarykey, primarykey, hwmrec)
            If rc = VIS_OK Then
                txtKey.Text = primarykey
                rc = VsamFetchFieldAsString(hwmcb, hwmrec, "String", 1, txtData01.Text)
                rc = VsamFetchFieldAsString(hwmcb, hwmrec, "Int16", 1, txtData02.Text)
                rc = VsamFetchFieldAsString(hwmcb, hwmrec, "Int32", 1, txtData03.Text)
                rc = VsamFetchFieldAsString(hwmcb, hwmrec, "Float32", 1, txtData04.Text)
                rc = VsamFetchFieldAsString(hwmcb, hwmrec, "Float64", 1, txtData05.Text)
                rc = VsamFetchFieldAsString(hwmcb, hwmrec, "Int64", 1, txtData06.Text)
                rc = VsamFreeRec(hwmrec)
            End If
        End If
        rc = VsamReturnCodeEx(rc, ecode)
        txtStatus.Text = "Last " & ecode
    End Sub

    ''' <summary>
    ''' Deletes by the key in txtKey. The data boxes keep their contents, so pressing Write with the
    ''' same key stores them again.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        Dim rc As Int16
        Dim ecode As String = ""

        rc = VsamDelete(hwmcb, txtKey.Text)
        rc = VsamReturnCodeEx(rc, ecode)
        txtStatus.Text = "Delete " & ecode
    End Sub

    Private Sub txtFile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFile.TextChanged

    End Sub

    Private Sub Attribute_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AttNum.TextChanged

    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click

    End Sub

    ''' <summary>
    ''' Val reads only a leading number: "3abc" gives 3 and an empty box gives 0. The result goes
    ''' back into CurData, so repeated clicks build on each other's output.
    ''' </summary>
    Private Sub RePlace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RePlace.Click

        Dim AttributeNum As Long = 1
        Dim ValueNum As Long = 1
        Dim SubValueNum As Long = 1
        Dim MFAttributeData As String = ""
        Dim NewFieldData As String = ""

        NewFieldData = NewData.Text                                 ' Get new data to be inserted
        ' Val returns a Double that is then converted to Long with banker's rounding. "2.6" gives
        ' 3, "2.5" gives 2 and "3.5" gives 4.
        AttributeNum = Val(AttNum.Text)                                     ' Get Attribute number (aka Field#)
        ValueNum = Val(ValNum.Text)                                         ' Get Value# in case this is a multi-valued field
        SubValueNum = Val(SvalNum.Text)                                     ' Get Subvalue# in case this is a multi-subvalued field
        MFAttributeData = CurData.Text                    ' Get current field data (full field)
        ' Takes the whole text from CurData and returns it with the text at the given position
        ' changed.
        MFAttributeData = P_REPLACE(MFAttributeData, AttributeNum, ValueNum, SubValueNum, NewFieldData)       ' Replace subvalue
        CurData.Text = MFAttributeData

    End Sub

    ''' <summary>
    ''' Same input handling as RePlace, but calls P_INSERT with NewData's text at the given
    ''' position.
    ''' </summary>
    Private Sub InSert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InSert.Click

        Dim AttributeNum As Long = 1
        Dim ValueNum As Long = 1
        Dim SubValueNum As Long = 1
        Dim MFAttributeData As String = ""
        Dim NewFieldData As String = ""

        NewFieldData = NewData.Text                                  ' Get new data to be inserted
        AttributeNum = Val(AttNum.Text)                                     ' Get Attribute number (aka Field#)
        ValueNum = Val(ValNum.Text)                                         ' Get Value# in case this is a multi-valued field
        SubValueNum = Val(SvalNum.Text)                                     ' Get Subvalue# in case this is a multi-subvalued field
        MFAttributeData = CurData.Text                    ' Get current field data (full field)
        MFAttributeData = P_INSERT(MFAttributeData, AttributeNum, ValueNum, SubValueNum, NewFieldData)       ' Insert new subvalue
        CurData.Text = MFAttributeData

    End Sub

    ''' <summary>
    ''' Uses the same three positions but does not read NewData. Only CurData is rewritten.
    ''' </summary>
    Private Sub Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Delete.Click

        Dim AttributeNum As Long = 1
        Dim ValueNum As Long = 1
        Dim SubValueNum As Long = 1
        Dim MFAttributeData As String = ""

        AttributeNum = Val(AttNum.Text)                                     ' Get Attribute number (aka Field#)
        ValueNum = Val(ValNum.Text)                                         ' Get Value# in case this is a multi-valued field
        SubValueNum = Val(SvalNum.Text)                                     ' Get Subvalue# in case this is a multi-subvalued field
        MFAttributeData = CurData.Text                    ' Get current field data (full field)
        MFAttributeData = P_DELETE(MFAttributeData, AttributeNum, ValueNum, SubValueNum)       ' Delete subvalue
        CurData.Text = MFAttributeData


    End Sub

    ''' <summary>
    ''' Only NewData receives the result. CurData stays unchanged, so the extracted part can be
    ''' edited in NewData and put back with RePlace.
    ''' </summary>
    Private Sub Extract_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Extract.Click

        Dim AttributeNum As Long = 1
        Dim ValueNum As Long = 1
        Dim SubValueNum As Long = 1
        Dim MFAttributeData As String = ""

        AttributeNum = Val(AttNum.Text)                                     ' Get Attribute number (aka Field#)
        ValueNum = Val(ValNum.Text)                                         ' Get Value# in case this is a multi-valued field
        SubValueNum = Val(SvalNum.Text)                                     ' Get Subvalue# in case this is a multi-subvalued field
        MFAttributeData = CurData.Text                    ' Get current field data (full field)
        MFAttributeData = P_EXTRACT(MFAttributeData, AttributeNum, ValueNum, SubValueNum)       ' Extract subvalue
        NewData.Text = MFAttributeData

    End Sub
End Class
