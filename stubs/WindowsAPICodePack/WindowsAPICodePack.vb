' Stand-in for Microsoft.WindowsAPICodePack.dll, the Windows API library that vFlash Card's
' component check wants beside vFlashCard.exe. vFC imports its namespaces but calls none of its
' members, so it holds nothing.
