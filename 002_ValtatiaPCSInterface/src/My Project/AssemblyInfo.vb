Imports System.Reflection
Imports System.Runtime.InteropServices

<Assembly: AssemblyTitle("Valtatia PCS Interface")>
<Assembly: AssemblyDescription("Plant control system interface for the packing line")>
<Assembly: AssemblyCompany("Valtatia")>
<Assembly: AssemblyProduct("Valtatia PCS Interface")>
<Assembly: AssemblyCopyright("Copyright © Valtatia")>
<Assembly: ComVisible(False)>
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("Valtatia.Tests")>
<Assembly: AssemblyVersion("2.0.0.0")>
<Assembly: AssemblyFileVersion("2.0.0.0")>

''' <summary>
''' The program's assembly attributes, read for messages to the user.
''' </summary>
Public Class AssemblyInfo
    Private ReadOnly m_objAssembly As Assembly = GetType(AssemblyInfo).Assembly

    Public ReadOnly Property Company As String
        Get
            Dim objAttribute = m_objAssembly.GetCustomAttribute(Of AssemblyCompanyAttribute)()
            Return If(objAttribute Is Nothing, "", objAttribute.Company)
        End Get
    End Property
End Class
