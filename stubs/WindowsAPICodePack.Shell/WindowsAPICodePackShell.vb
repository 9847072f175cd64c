' Stand-in for Microsoft.WindowsAPICodePack.Shell.dll, the Windows shell library that vFlash
' Card's component check wants beside vFlashCard.exe. vFC imports its namespaces but calls none of
' its members, so it holds nothing.
