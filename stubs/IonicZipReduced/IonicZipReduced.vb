' Stand-in for Ionic.Zip.Reduced.dll, the zip library that vFlash Card's component check wants
' beside vFlashCard.exe. It holds no zip code: the types that vFC uses are forwarded to DotNetZip
' (NuGet), which does the work.
<Assembly: System.Runtime.CompilerServices.TypeForwardedTo(GetType(Ionic.Zip.ZipFile))>
<Assembly: System.Runtime.CompilerServices.TypeForwardedTo(GetType(Ionic.Zip.ZipEntry))>
