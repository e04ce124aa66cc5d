' Stand-in for OldVerIn.exe, the main product's converter of old versions 6 to 12, which can't be
' had. Step 2 copies it into C:\BW12Data\ and starts it; this one starts and ends.
Module OldVerIn
    Sub Main()
    End Sub
End Module
