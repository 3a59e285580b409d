''' <summary>
''' Pairs an unmanaged SID pointer with a 32-bit unsigned attribute word.
''' </summary>
Friend Structure SID_AND_ATTRIBUTES
    Dim Sid As IntPtr
    Dim Attributes As UInteger
End Structure
