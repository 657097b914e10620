Imports System.Reflection

<Assembly: AssemblyTitle(Common.AssemblyDefMatrixControl.AssemblyTitle)>
<Assembly: AssemblyDescription(Common.AssemblyDefMatrixControl.AssemblyDescription)>
<Assembly: AssemblyCompany(Common.AssemblyDefMatrixControl.AssemblyCompany)>
<Assembly: AssemblyProduct(Common.AssemblyDefMatrixControl.AssemblyProduct)>
<Assembly: AssemblyCopyright(Common.AssemblyDefMatrixControl.AssemblyCopyright)>
<Assembly: AssemblyTrademark(Common.AssemblyDefMatrixControl.AssemblyTrademark)>
<Assembly: AssemblyVersion(Common.AssemblyDefMatrixControl.AssemblyVersion)>
<Assembly: AssemblyFileVersion(Common.AssemblyDefMatrixControl.AssemblyFileVersion)>
