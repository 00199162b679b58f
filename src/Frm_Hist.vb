''' <summary>
''' Declares the public class Frm_Hist; this body defines no members or behavior.
''' </summary>
Public Class Frm_Hist

End Class
