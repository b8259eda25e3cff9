''' <summary>
''' Encrypts a text with a key and decrypts it again: CodeDecodeExample.exe TEXT KEY
''' </summary>
Module Program

    Sub Main(ByVal args() As String)
        If args.Length <> 2 Then
            Console.WriteLine("usage: mono CodeDecodeExample.exe TEXT KEY")
            Environment.Exit(2)
        End If
        Dim coder As New ClassLibrary1.Pribetra_Code_Decode()
        Dim coded As String = coder.CodeString(args(0), args(1))
        Console.WriteLine("Encrypted: " & coded)
        Console.WriteLine("Decrypted: " & coder.DeCodeString(coded, args(1)))
    End Sub

End Module
