' Declares the native entry points of FldPack.DLL and wraps one of them in two helpers that
' exchange line breaks with another pair of characters. Callers reach the DLL directly through
' these Declare statements. No state is kept on the managed side, so anything the DLL keeps
' between calls, such as the strings passed to P_SET_DLMS, lives inside the DLL. Every string
' argument is ByRef, so the marshaller copies whatever the callee leaves in it back into the
' caller's variable.
Imports System.Runtime.InteropServices

''' <summary>
''' Entry points of FldPack.DLL. Every string is marshalled as ANSI, as a BSTR or, on the routines
''' that Form1 calls, as a char pointer (LPStr), so characters outside the current code page cannot
''' survive the call.
''' </summary>
Module FldPack

    ''' <summary>
    ''' FP_Password takes a single string and returns a number. As with every string parameter here,
    ''' the value the DLL leaves in Password is copied back to the caller after the call.
    ''' </summary>
    Declare Function FP_Password Lib "FldPack.DLL" Alias "FP_Password" (<MarshalAs(UnmanagedType.LPStr)> ByRef Password As String) As Long

    ''' <summary>
    ''' The P_ routines select one part of SourceString by three positions, nAm, nVm and nSvm, all
    ''' passed ByRef. The result is returned as a char pointer, which the marshaller copies into a
    ''' new String and then frees with CoTaskMemFree, so the DLL must allocate that buffer in a way
    ''' the call accepts.
    ''' </summary>
    Declare Function P_REPLACE Lib "FldPack.DLL" Alias "P_REPLACE" (<MarshalAs(UnmanagedType.LPStr)> ByRef SourceString As String, ByRef nAm As Long, ByRef nVm As Long, ByRef nSvm As Long, <MarshalAs(UnmanagedType.LPStr)> ByRef NewFieldData As String) As String
    Declare Function P_INSERT Lib "FldPack.DLL" Alias "P_INSERT" (<MarshalAs(UnmanagedType.LPStr)> ByRef SourceString As String, ByRef nAm As Long, ByRef nVm As Long, ByRef nSvm As Long, <MarshalAs(UnmanagedType.LPStr)> ByRef NewFieldData As String) As String
    Declare Function P_DELETE Lib "FldPack.DLL" Alias "P_DELETE" (<MarshalAs(UnmanagedType.LPStr)> ByRef SourceString As String, ByRef nAm As Long, ByRef nVm As Long, ByRef nSvm As Long) As String
    Declare Function P_EXTRACT Lib "FldPack.DLL" Alias "P_EXTRACT" (<MarshalAs(UnmanagedType.LPStr)> ByRef SourceString As String, ByRef nAm As Long, ByRef nVm As Long, ByRef nSvm As Long) As String
    ''' <summary>
    ''' P_SET_DLMS takes three separate strings, one for each of the three levels that the P_
    ''' routines address with nAm, nVm and nSvm.
    ''' </summary>
    Declare Function P_SET_DLMS Lib "FldPack.DLL" Alias "P_SET_DLMS" (<MarshalAs(UnmanagedType.LPStr)> ByRef Am As String, <MarshalAs(UnmanagedType.LPStr)> ByRef Vm As String, <MarshalAs(UnmanagedType.LPStr)> ByRef Svm As String) As Long

    ''' <summary>
    ''' The DS_ routines take the text in Svar and the separator in Dlm as ANSI BSTRs. Those that
    ''' return a String hand back a BSTR, which the marshaller converts and then frees with
    ''' SysFreeString.
    ''' </summary>
    Declare Function DS_CountDlms Lib "FldPack.DLL" Alias "DS_CountDlms" (<MarshalAs(UnmanagedType.AnsiBStr)> ByRef Svar As String, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef Dlm As String) As Long
    Declare Function DS_CountFields Lib "FldPack.DLL" Alias "DS_CountFields" (<MarshalAs(UnmanagedType.AnsiBStr)> ByRef Svar As String, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef Dlm As String) As Long
    Declare Function DS_FindDlm Lib "FldPack.DLL" Alias "DS_FindDlm" (<MarshalAs(UnmanagedType.AnsiBStr)> ByRef Svar As String, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef Dlm As String, ByRef Count As Long) As Long
    Declare Function DS_FindField Lib "FldPack.DLL" Alias "DS_FindField" (<MarshalAs(UnmanagedType.AnsiBStr)> ByRef Svar As String, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef Dlm As String, ByRef StartField As Long, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef LookUp As String, ByRef Opt As Long) As Long
    Declare Function DS_GetField Lib "FldPack.DLL" Alias "DS_GetField" (<MarshalAs(UnmanagedType.AnsiBStr)> ByRef Svar As String, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef Dlm As String, ByRef Count As Long) As <MarshalAs(UnmanagedType.AnsiBStr)> String
    Declare Function DS_InsertField Lib "FldPack.DLL" Alias "DS_InsertField" (<MarshalAs(UnmanagedType.AnsiBStr)> ByRef Svar As String, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef Dlm As String, ByRef Count As Long, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef NewField As String) As <MarshalAs(UnmanagedType.AnsiBStr)> String
    Declare Function DS_PutField Lib "FldPack.DLL" Alias "DS_PutField" (<MarshalAs(UnmanagedType.AnsiBStr)> ByRef Svar As String, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef Dlm As String, ByRef Count As Long, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef NewField As String) As <MarshalAs(UnmanagedType.AnsiBStr)> String
    Declare Function DS_RemoveField Lib "FldPack.DLL" Alias "DS_RemoveField" (<MarshalAs(UnmanagedType.AnsiBStr)> ByRef Svar As String, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef Dlm As String, ByRef Count As Long) As <MarshalAs(UnmanagedType.AnsiBStr)> String
    Declare Function DS_ReplaceDlms Lib "FldPack.DLL" Alias "DS_ReplaceDlms" (<MarshalAs(UnmanagedType.AnsiBStr)> ByRef Svar As String, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef Dlm As String, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef NewDlm As String) As <MarshalAs(UnmanagedType.AnsiBStr)> String
    Declare Function DS_TellField Lib "FldPack.DLL" Alias "DS_TellField" (<MarshalAs(UnmanagedType.AnsiBStr)> ByRef Svar As String, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef Dlm As String, ByRef Pos As Long) As Long


    ''' <summary>
    ''' The US_ routines work on one string and take no separator. The justify calls also take a
    ''' width and a fill string, both ByRef like every other argument.
    ''' </summary>
    Declare Function US_CJustify Lib "FldPack.DLL" Alias "US_CJustify" (<MarshalAs(UnmanagedType.AnsiBStr)> ByRef Svar As String, ByRef RWidth As Long, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef FillChar As String) As <MarshalAs(UnmanagedType.AnsiBStr)> String
    Declare Function US_LeaveOnly Lib "FldPack.DLL" Alias "US_LeaveOnly" (<MarshalAs(UnmanagedType.AnsiBStr)> ByRef Svar As String, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef LeaveChars As String) As <MarshalAs(UnmanagedType.AnsiBStr)> String
    Declare Function US_LJustify Lib "FldPack.DLL" Alias "US_LJustify" (<MarshalAs(UnmanagedType.AnsiBStr)> ByRef Svar As String, ByRef RWidth As Long, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef FillChar As String) As <MarshalAs(UnmanagedType.AnsiBStr)> String
    Declare Function US_Proper Lib "FldPack.DLL" Alias "US_Proper" (<MarshalAs(UnmanagedType.AnsiBStr)> ByRef Svar As String) As <MarshalAs(UnmanagedType.AnsiBStr)> String
    Declare Function US_Reverse Lib "FldPack.DLL" Alias "US_Reverse" (<MarshalAs(UnmanagedType.AnsiBStr)> ByRef Svar As String) As <MarshalAs(UnmanagedType.AnsiBStr)> String
    Declare Function US_RJustify Lib "FldPack.DLL" Alias "US_RJustify" (<MarshalAs(UnmanagedType.AnsiBStr)> ByRef Svar As String, ByRef RWidth As Long, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef FillChar As String) As <MarshalAs(UnmanagedType.AnsiBStr)> String
    Declare Function US_StripOut Lib "FldPack.DLL" Alias "US_StripOut" (<MarshalAs(UnmanagedType.AnsiBStr)> ByRef Svar As String, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef StripChars As String) As <MarshalAs(UnmanagedType.AnsiBStr)> String
    Declare Function US_Translate Lib "FldPack.DLL" Alias "US_Translate" (<MarshalAs(UnmanagedType.AnsiBStr)> ByRef Svar As String, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef OldChars As String, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef NewChars As String) As <MarshalAs(UnmanagedType.AnsiBStr)> String
    Declare Function US_Trim Lib "FldPack.DLL" Alias "US_Trim" (<MarshalAs(UnmanagedType.AnsiBStr)> ByRef Svar As String) As <MarshalAs(UnmanagedType.AnsiBStr)> String

    ''' <summary>
    ''' Passes InTxt to DS_ReplaceDlms with vbCrLf in the Dlm slot and the two-character string
    ''' Chr(171) &amp; Chr(187) in the NewDlm slot. Chr maps codes above 127 through the current
    ''' ANSI code page, and the argument is converted back through a code page on the way out, so
    ''' the exact pair the DLL receives depends on that setting. Because both InTxt and Svar are
    ''' ByRef, any change the DLL makes to Svar reaches the caller's variable.
    ''' </summary>
    Function ToPrTxt(ByRef InTxt As String) As String
        ToPrTxt = DS_ReplaceDlms(InTxt, vbCrLf, Chr(171) & Chr(187))
    End Function

    ''' <summary>
    ''' Makes the same call as ToPrTxt with the two strings in the opposite slots. Text produced by
    ''' ToPrTxt is sent back with the Chr(171) &amp; Chr(187) pair as Dlm and vbCrLf as NewDlm.
    ''' </summary>
    Function FromPrTxt(ByRef InTxt As String) As String
        FromPrTxt = DS_ReplaceDlms(InTxt, Chr(171) & Chr(187), vbCrLf)
    End Function

End Module
