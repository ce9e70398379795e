Imports System.Reflection
Imports System.Runtime.InteropServices

<Assembly: AssemblyTitle("Clear MailChecker 受信メール一覧")>
<Assembly: AssemblyDescription("メールチェッカー")>
<Assembly: AssemblyCompany("Jaltaria_Project")>
<Assembly: AssemblyProduct("Clear MailChecker")>
<Assembly: AssemblyCopyright("Copyright ©  Jaltaria_Project")>
<Assembly: AssemblyTrademark("")>
<Assembly: ComVisible(False)>
<Assembly: AssemblyVersion("2.0.0.0")>
<Assembly: AssemblyFileVersion("2.0.0.0")>
