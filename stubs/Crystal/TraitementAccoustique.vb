''' <summary>
''' Stand-in for the outside Crystal library: one loudspeaker-correction treatment that an output's
''' Crystal settings choose from. Main reads the list from crystal.bin with BinaryFormatter.
''' Only the members the program calls.
''' </summary>
<Serializable()> _
Public Class TraitementAccoustique
    Public Const NB_COEFS As Integer = 126

    Private m_sProcessType As String
    Private m_nCodeType As UShort
    Private m_nFacteurEchelle As UInt32
    Private m_tCoefCrystal(NB_COEFS - 1) As UInt32

    ''' <summary>
    ''' The neutral treatment: code type 0, unit scale and a unit impulse as coefficients.
    ''' </summary>
    Public Sub New()
        Me.New("")
    End Sub

    ''' <summary>
    ''' A neutral treatment shown under the given name (the list's "none" entry).
    ''' </summary>
    Public Sub New(ByVal p_sProcessType As String)
        m_sProcessType = p_sProcessType
        m_nFacteurEchelle = 1
        m_tCoefCrystal(0) = 1
    End Sub

    Public Sub New(ByVal p_sProcessType As String, ByVal p_nCodeType As UShort, _
                   ByVal p_nFacteurEchelle As UInt32, ByVal p_tCoefCrystal() As UInt32)
        m_sProcessType = p_sProcessType
        m_nCodeType = p_nCodeType
        m_nFacteurEchelle = p_nFacteurEchelle
        Array.Copy(p_tCoefCrystal, m_tCoefCrystal, NB_COEFS)
    End Sub

    Public ReadOnly Property ProcessType() As String
        Get
            Return m_sProcessType
        End Get
    End Property

    Public ReadOnly Property CodeType() As UShort
        Get
            Return m_nCodeType
        End Get
    End Property

    Public ReadOnly Property FacteurEchelle() As UInt32
        Get
            Return m_nFacteurEchelle
        End Get
    End Property

    Public ReadOnly Property CoefCrystal() As UInt32()
        Get
            Return m_tCoefCrystal
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return m_sProcessType
    End Function
End Class
