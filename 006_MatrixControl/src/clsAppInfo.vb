' Reads descriptive metadata from the assembly-level attributes of the assembly that contains this
' class, and exposes each value as a read-only string through IAssInfo. The constructor captures
' the assembly once, and each getter queries its attributes again on every read. Version is the
' exception: it comes from the Windows Forms application rather than from that assembly.
Imports System.Windows.Forms
Imports System.Reflection

Public Class clsAppInfo
    Implements IAssInfo
    Private m_tAssInfo As [Assembly]

    Public Sub New()
        ' GetExecutingAssembly returns the assembly holding this code, which is not necessarily
        ' the program's entry assembly.
        m_tAssInfo = [Assembly].GetExecutingAssembly()
    End Sub

    Public ReadOnly Property Title() As String Implements IAssInfo.Title
        Get
            ' Takes the first match without checking for one. If the attribute is not declared,
            ' GetCustomAttributes returns an empty array and (0) throws IndexOutOfRangeException,
            ' and the same holds for each getter below.
            Dim TitleAtrib As AssemblyTitleAttribute = _
                CType(m_tAssInfo.GetCustomAttributes( _
                GetType(AssemblyTitleAttribute), False)(0), AssemblyTitleAttribute)
            Return TitleAtrib.Title.ToString()
        End Get
    End Property

    Public ReadOnly Property Description() As String Implements IAssInfo.Description
        Get
            Dim TitleAtrib As AssemblyDescriptionAttribute = _
                CType(m_tAssInfo.GetCustomAttributes( _
                GetType(AssemblyDescriptionAttribute), False)(0), AssemblyDescriptionAttribute)
            Return TitleAtrib.Description.ToString()
        End Get
    End Property

    Public ReadOnly Property Company() As String Implements IAssInfo.Company
        Get
            Dim TitleAtrib As AssemblyCompanyAttribute = _
                CType(m_tAssInfo.GetCustomAttributes( _
                GetType(AssemblyCompanyAttribute), False)(0), AssemblyCompanyAttribute)
            Return TitleAtrib.Company.ToString()
        End Get
    End Property

    Public ReadOnly Property Product() As String Implements IAssInfo.Product
        Get
            Dim TitleAtrib As AssemblyProductAttribute = _
                CType(m_tAssInfo.GetCustomAttributes( _
                GetType(AssemblyProductAttribute), False)(0), AssemblyProductAttribute)
            Return TitleAtrib.Product.ToString()
        End Get
    End Property

    Public ReadOnly Property Copyright() As String Implements IAssInfo.Copyright
        Get
            Dim TitleAtrib As AssemblyCopyrightAttribute = _
                CType(m_tAssInfo.GetCustomAttributes( _
                GetType(AssemblyCopyrightAttribute), False)(0), AssemblyCopyrightAttribute)
            ' Copies the characters into a new string instead of calling ToString, but the
            ' returned text is the same.
            Return New String(TitleAtrib.Copyright.ToCharArray())
        End Get
    End Property

    Public ReadOnly Property Trademark() As String Implements IAssInfo.Trademark
        Get
            Dim TitleAtrib As AssemblyTrademarkAttribute = _
                CType(m_tAssInfo.GetCustomAttributes( _
                GetType(AssemblyTrademarkAttribute), False)(0), AssemblyTrademarkAttribute)
            Return TitleAtrib.Trademark.ToString()
        End Get
    End Property

    Public ReadOnly Property Version() As String Implements IAssInfo.Version
        Get
            ' Application.ProductVersion describes the application's entry assembly, so it can
            ' differ from the assembly held in m_tAssInfo.
            Return Application.ProductVersion
        End Get
    End Property
End Class
