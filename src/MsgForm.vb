''' <summary>
''' Declares the MsgForm class, which adds no members of its own here.
''' </summary>
Public Class MsgForm

End Class
