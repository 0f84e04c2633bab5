' Stand-in for i00SpellCheck (spell checking and control extensions): the calls do nothing.
Imports System.Windows.Forms

Namespace i00SpellCheck

    Public Module MiscControlExtension
        Public Sub EnableControlExtensions(form As Form)
        End Sub
    End Module

    Public Module SpellCheckFormExtension
        Public Sub EnableSpellCheck(textBox As TextBox)
        End Sub
    End Module

End Namespace
