' アセンブリに関する一般情報（スプラッシュスクリーンと情報画面が My.Application.Info から表示します）

<Assembly: Global.System.Reflection.AssemblyTitle("MusicPlayerMedley")>
<Assembly: Global.System.Reflection.AssemblyDescription("")>
<Assembly: Global.System.Reflection.AssemblyCompany("")>
<Assembly: Global.System.Reflection.AssemblyProduct("MusicPlayerMedley")>
<Assembly: Global.System.Reflection.AssemblyCopyright("Copyright © 2023")>
<Assembly: Global.System.Reflection.AssemblyTrademark("")>

<Assembly: Global.System.Runtime.InteropServices.ComVisible(False)>

'このプロジェクトが COM に公開される場合、次の GUID が typelib の ID になります
<Assembly: Global.System.Runtime.InteropServices.Guid("9ae280dc-6331-4dc8-a55b-0e17b1d23399")>

' アセンブリのバージョン（メジャー.マイナー.ビルド.リビジョン）
<Assembly: Global.System.Reflection.AssemblyVersion("1.0.0.0")>
<Assembly: Global.System.Reflection.AssemblyFileVersion("1.0.0.0")>

' テストプロジェクト（tests/VBTests）から画面のコントロール（Friend）を操作する
<Assembly: Global.System.Runtime.CompilerServices.InternalsVisibleTo("VBTests")>
