''' <summary>
''' Holds the English text shown for a general program error.
''' </summary>
Module TextConstants

#Region "[文字定数]"
    Public Const CST_TXT_Exception_Message As String = "An error occurred with the program."

#End Region

End Module
