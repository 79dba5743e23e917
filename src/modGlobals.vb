Module modGlobals

    '
    'The One Settings Object Of The Program
    '
    Public m_objSettings As New clsSettings

End Module
