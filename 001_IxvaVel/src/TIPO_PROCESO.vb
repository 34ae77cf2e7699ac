''' <summary>
''' Names five process kinds numbered 1 to 5, so an unset value (0) matches none.
''' </summary>
Public Enum TIPO_PROCESO
    decodificar = 1
    firmar = 2
    cofirmar = 3
    verificar = 4
    analizar = 5
End Enum
