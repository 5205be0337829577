' Finds the system folder by checking two fixed paths, shows a region menu until the user enters
' one of six choices, and maps that choice to a runtime library file name. It then copies that
' file from the current folder into the system folder. If neither folder exists, it prints a
' message and ends without copying.
Option Strict On
Option Explicit On

Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.IO

Module Module1

    Sub Main()
        Dim sLoc, sChoice, System32 As String

        ' When both folders exist, the Windows path wins because it is tested first.
        If Directory.Exists("C:\Windows\System32") Then
            System32 = "C:\Windows\System32"
        ElseIf Directory.Exists("C:\WinNT\System32") Then
            System32 = "C:\WinNT\System32"
        Else
            Console.WriteLine("Your System32 directory could not be found.  Please call Technical Support at (555) 010-0199.")
            GoTo end_program
        End If

        Do
            Console.WriteLine("Please select your local region:")
            Console.WriteLine("1 - U.S.")
            Console.WriteLine("2 - Germany")
            Console.WriteLine("3 - France")
            Console.WriteLine("4 - Spain")
            Console.WriteLine("5 - Japan")
            Console.WriteLine("6 - Italy")
            Console.WriteLine()
            Console.Write("Choice: ")
            sChoice = Console.ReadLine()
            If sChoice Is Nothing Then GoTo end_program

            ' Matching is exact, so input such as " 1" matches nothing and the menu repeats.
            If sChoice = "1" Then
                sLoc = "msvbvm60.dll"
                GoTo no_loop
            ElseIf sChoice = "2" Then
                sLoc = "vb6de.dll"
                GoTo no_loop
            ElseIf sChoice = "3" Then
                sLoc = "vb6fr.dll"
                GoTo no_loop
            ElseIf sChoice = "4" Then
                sLoc = "vb6es.dll"
                GoTo no_loop
            ElseIf sChoice = "5" Then
                sLoc = "vb6jp.dll"
                GoTo no_loop
            ElseIf sChoice = "6" Then
                sLoc = "vb6it.dll"
                GoTo no_loop
            End If

        Loop

        no_loop:

        ' The bare file name resolves against the current directory; True overwrites any existing
        ' copy, so choice 3 writes C:\Windows\System32\vb6fr.dll.
        Try
            File.Copy(sLoc, System32 & "\" & sLoc, True)
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
            Console.WriteLine(sLoc & " could not be copied to " & System32 & ": " & ex.Message)
        End Try

        end_program:

    End Sub

End Module
