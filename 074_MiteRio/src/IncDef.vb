' IncDef: definitions D65 names and no file holds (written from its caller ProcessingInputForm.InputDeleteKind.vb).
' UGOKBN is the G№ carry-over rule of a detail line: a new line whose G№ is still MODOSU (0, the
' value of a new row) or UP (1, the first line's value) takes the G№ of the line above.
Module IncDef
    Public Enum UGOKBN As Integer
        MODOSU = 0
        UP = 1
    End Enum
End Module
