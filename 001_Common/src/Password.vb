Option Explicit

Imports System.IO
Imports Microsoft.Win32
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Gestion des mots de passe
''' </summary>
Public Class Password

#Region "Declarations"
    ''' <summary>
    ''' Résultat lorsque l'on change le mot de passe
    ''' </summary>
    Public Enum CHANGE_PASS_RESULT
        ''' <summary>
        ''' Ok
        ''' </summary>
        CHANGE_PASS_RESULT_OK = 0
        ''' <summary>
        ''' Mot de passe original incorrect
        ''' </summary>
        CHANGE_PASS_RESULT_BAD_ORG_PASSWORD
        ''' <summary>
        ''' Les deux nouveaux mots de passe sont différents
        ''' </summary>
        CHANGE_PASS_RESULT_PASS1_DIFFER_PASS2
        ''' <summary>
        ''' Autre erreur
        ''' </summary>
        CHANGE_PASS_RESULT_NO_OK
    End Enum
    ''' <summary>
    ''' Pas de mot de passe
    ''' </summary>
    Public Const NoPasswordStr As String = "Pas de mot de passe"

    Private Const RegSubKeyPassword As String = "Software\Albevo\MatrixControl\Settings\UserRights"
    Private Const RegKeyPassword As String = "AdminPassword"
    Private Const HashAlgorithmType As String = "MD5"
#End Region

#Region "Private Functions"
    ''' <summary>
    ''' Récupère le mot de passe actif dans la Base de Registre
    ''' </summary>
    ''' <returns>Le mot de passe actif, encrypté</returns>
    Private Overloads Shared Function GetCurrentPassFromReg() As String
        Dim sPass As String = ""

        Const RegSubKeyPath As String = RegSubKeyPassword

        Dim regSubKey As RegistryKey = Nothing

        regSubKey = Registry.CurrentUser.OpenSubKey(RegSubKeyPath, False)

        If regSubKey IsNot Nothing Then

            Dim objValue As Object = regSubKey.GetValue(RegKeyPassword)

            If TypeOf (objValue) Is String Then
                sPass = CStr(objValue)
            End If
            regSubKey.Close()
        End If

        Return sPass
    End Function

    ''' <summary>
    ''' Stocke le mot de passe actif dans la Base de Registre
    ''' </summary>
    ''' <param name="value">Le mot de passe actif en clair</param>
    ''' <returns>Vrai si le mot de passe a été stocké</returns>
    Private Overloads Shared Function SetCurrentPassToReg(ByVal value As String) _
        As Boolean
        Const RegSubKeyPath As String = RegSubKeyPassword

        Dim regSubKey As RegistryKey = Nothing
        Dim bRes As Boolean = False

        regSubKey = Registry.CurrentUser.OpenSubKey(RegSubKeyPath, True)

        If regSubKey IsNot Nothing Then
            regSubKey.SetValue(RegKeyPassword, EncryptStr(value))
            regSubKey.Close()
            bRes = True
        End If

        Return bRes
    End Function


#End Region

#Region "Public Functions"
    ''' <summary>
    ''' Encrypte une chaine de caractère
    ''' </summary>
    ''' <param name="value">chaine en clair</param>
    ''' <returns>String Chaine encryptée</returns>
    Public Shared Function EncryptStr(ByVal value As String) As String
        Dim Res As String = ""

        Dim algorithm As HashAlgorithm = _
            HashAlgorithm.Create(HashAlgorithmType)

        Dim bytes() As Byte
        bytes = System.Text.Encoding.ASCII.GetBytes(value)
        Dim hash As Byte() = algorithm.ComputeHash(bytes)

        Res = System.Text.Encoding.ASCII.GetString(hash)

        Return Res
    End Function

    ''' <summary>
    ''' Check si le mot de passe en clair correpond au mot de passe encrypté
    ''' </summary>
    ''' <param name="passNotCrypted">Le mot de passe en clair</param>
    ''' <param name="passCrypted">Le mot de passe encrypté</param>
    ''' <returns>Boolean : Si le mot passNotCrypted correpond bien à passCrypted</returns>
    Private Shared Function CheckPass(ByVal passNotCrypted As String, ByVal passCrypted As String) As Boolean
        Dim bRes As Boolean = False

        If String.Compare(passCrypted, EncryptStr(passNotCrypted)) = 0 Then
            bRes = True

        End If
        Return bRes
    End Function

    ''' <summary>
    ''' Check si le système est en accès libre 
    ''' </summary>
    ''' <returns>Boolean : Vrai si en accès libre sinon Faux</returns>
    Public Shared Function SystemIsFreeAccess() As Boolean
        Dim bRes As Boolean = False
        bRes = CheckPass(NoPasswordStr)
        Return bRes
    End Function

    ''' <summary>
    ''' Check si le mot de passe, en clair,  correpond au mot de passe actif, enregistré
    ''' dans la Base de Registre
    ''' </summary>
    ''' <param name="passNotCrypted">Le mot de passe en clair</param>
    ''' <returns>Boolean : Si le mot passNotCrypted correpond bien au mot de passe actif</returns>
    Public Shared Function CheckPass(ByVal passNotCrypted As String) As Boolean
        Dim bRes As Boolean = False

        bRes = CheckPass(passNotCrypted, GetCurrentPassFromReg())

        Return bRes
    End Function

    ''' <summary>
    ''' Permet de changer le mot de passe actif
    ''' </summary>
    ''' <param name="OldPassword">Ancien mot de passe, en clair</param>
    ''' <param name="NewPassword1">Nouveau mot de passe 1, en clair</param>
    ''' <param name="NewPassword2">Nouveau mot de passe 2, en clair</param>
    ''' <returns>CHANGE_PASS_RESULT : Résultat si le changement de mot de passe est possible</returns>
    Public Shared Function ChangeAdminPassword(ByVal OldPassword As String, ByVal NewPassword1 As String, ByVal NewPassword2 As String) As CHANGE_PASS_RESULT
        Dim tRes As CHANGE_PASS_RESULT = CHANGE_PASS_RESULT.CHANGE_PASS_RESULT_NO_OK

        If String.Compare(NewPassword1, NewPassword2) <> 0 Then
            tRes = CHANGE_PASS_RESULT.CHANGE_PASS_RESULT_PASS1_DIFFER_PASS2
        Else
            If Not SystemIsFreeAccess() Then

                If Not CheckPass(OldPassword, GetCurrentPassFromReg()) Then
                    tRes = CHANGE_PASS_RESULT.CHANGE_PASS_RESULT_BAD_ORG_PASSWORD
                End If
            End If


        End If

        If tRes = CHANGE_PASS_RESULT.CHANGE_PASS_RESULT_NO_OK Then
            Dim bStored As Boolean = False
            If String.Compare(NewPassword1, "") = 0 Then
                bStored = SetCurrentPassToReg(NoPasswordStr)
            Else
                bStored = SetCurrentPassToReg(NewPassword1)
            End If
            If bStored Then
                tRes = CHANGE_PASS_RESULT.CHANGE_PASS_RESULT_OK
            End If
        End If

        Return tRes
    End Function
#End Region

End Class
