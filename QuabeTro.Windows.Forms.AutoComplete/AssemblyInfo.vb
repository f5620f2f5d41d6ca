Imports System.Reflection

<Assembly: AssemblyTitle(PrivateAssemblyInfo.Title)>
<Assembly: AssemblyDescription(PrivateAssemblyInfo.Description)>
<Assembly: AssemblyCompany(PrivateAssemblyInfo.Company)>
<Assembly: AssemblyProduct(PrivateAssemblyInfo.Product)>
<Assembly: AssemblyCopyright(PrivateAssemblyInfo.Copyright)>
<Assembly: AssemblyTrademark(PrivateAssemblyInfo.Trademark)>
<Assembly: AssemblyVersion(PrivateAssemblyInfo.Version)>
<Assembly: AssemblyFileVersion(PrivateAssemblyInfo.Version)>
<Assembly: AssemblyInformationalVersion(PrivateAssemblyInfo.InfoVersion)>
