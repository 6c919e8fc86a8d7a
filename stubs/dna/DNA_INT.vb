' STAND-IN: the outside licensing library that C_AppCodes calls cannot be had here. This stand-in
' always refuses: there is no licence and the copy is never activated. It makes no keys and lets
' no check pass.
Imports System.IO
Imports System.Security.Cryptography

Public Module DNA_INT

    Private Const NO_LICENCE As Integer = 1

    ''' <summary>The CDM path is taken (0).</summary>
    Public Function DNA_SetCDMPathName(ByVal CDMPathName As String) As Integer
        Return 0
    End Function

    ''' <summary>No product key is ever valid.</summary>
    Public Function DNA_Validate(ByVal ProductKey As String) As Integer
        Return NO_LICENCE
    End Function

    ''' <summary>The protection never passes.</summary>
    Public Function DNA_ProtectionOK(ByVal ProductKey As String, ByVal Param1 As Integer, ByVal Param2 As Integer) As Integer
        Return NO_LICENCE
    End Function

    Public Function DNA_Error(ByVal ErrorCode As Integer) As String
        Return "No licence: this copy is not activated (licensing stand-in, code " & ErrorCode.ToString & ")"
    End Function

    ''' <summary>EVAL_CODE is "1": an evaluation copy, never activated; any other parameter is empty.</summary>
    Public Function DNA_Param(ByVal ParamName As String) As String
        If ParamName = "EVAL_CODE" Then Return "1"
        Return ""
    End Function

    ''' <summary>The file's MD5 as upper-case hex.</summary>
    Public Function MD5File(ByVal FilePath As String) As String
        Using oMD5 As MD5 = MD5.Create(), oStream As FileStream = File.OpenRead(FilePath)
            Return BitConverter.ToString(oMD5.ComputeHash(oStream)).Replace("-", "")
        End Using
    End Function

End Module
