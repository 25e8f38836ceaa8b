''' <summary>
''' Visual Basic's ControlChars with the WinKey control characters that it lacks.
''' </summary>
Public NotInheritable Class ControlChars
    Public Const Cr As Char = Microsoft.VisualBasic.ControlChars.Cr
    Public Const BS As Char = Microsoft.VisualBasic.ControlChars.Back
    Public Const SOH As Char = ChrW(1)
    Public Const STX As Char = ChrW(2)
End Class
