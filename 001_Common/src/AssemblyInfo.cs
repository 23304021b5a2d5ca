using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;


// アセンブリに関する全般情報は以下の属性セットによって
// 制御されます。アセンブリに関連付けられている情報を変更するには、  
// それらの属性値を変更してください。
[assembly: AssemblyTitle("TsuhanCommon")]
[assembly: AssemblyDescription("")]
[assembly: AssemblyCompany("")]
[assembly: AssemblyProduct("TsuhanCommon")]
[assembly: AssemblyCopyright("Copyright 庐  2010")]
[assembly: AssemblyTrademark("")]
[assembly: ComVisible(true)]
[assembly: Guid("9c7d7f57-16c1-49f0-8d0f-440345a52fe0")]
// アセンブリのバージョン情報は、以下の 4 つの値で構成されています。
//
//      Major Version
//      Minor Version
//      Build Number
//      Revision
[assembly: AssemblyVersion("7.0.0.0")]
[assembly: AssemblyFileVersion("7.0.0.0")]
