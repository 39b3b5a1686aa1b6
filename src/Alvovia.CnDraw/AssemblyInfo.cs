using System.Runtime.CompilerServices;
using System.Reflection;
using System.Runtime.InteropServices;

// アセンブリに関する一般情報は以下の属性セットをとおして制御されます。
// アセンブリに関連付けられている情報を変更するにはこれらの属性値を変更してください。
[assembly: AssemblyTitle("Alvovia.CnDraw")]
[assembly: AssemblyDescription("")]
[assembly: AssemblyConfiguration("")]
[assembly: AssemblyCompany("Alvovia.Co.,Ltd")]
[assembly: AssemblyProduct("Alvovia.CnDraw")]
[assembly: AssemblyCopyright("Copyright (c) Alvovia.Co.,Ltd")]
[assembly: AssemblyTrademark("Alvovia.Co.,Ltd")]
[assembly: AssemblyCulture("")]

// ComVisible を false に設定すると、その型はこのアセンブリ内で COM コンポーネントから 
// 参照不可能になります。COM からこのアセンブリ内の型にアクセスする場合は、
// その型の ComVisible 属性を true に設定してください。
[assembly: ComVisible(false)]

// このプロジェクトが COM に公開される場合、次の GUID が typelib の ID になります
[assembly: Guid("bf3b1cf9-cad9-4e83-a416-ec17c9a9f44b")]
