Namespace PointOfSale
''' <summary>
''' Valores que comparten las pantallas: la dirección del servicio de estimados, el código que una
''' pantalla pasa a otra, y el estado del documento que se está guardando o imprimiendo.
''' </summary>
Public Module Variables
    ' Dirección base del servicio de estimados, terminada en "/".
    Public httpURL As String = My.Settings.httpURL
    Public PasaCodigo As String = ""
    Public NombreForm As String = ""
    Public Reenviado As Boolean = False
    Public Respuesta As Boolean = False

    ' Tabla del documento, tabla de sus líneas y columna que une ambas.
    Public TablaFactura As String = ""
    Public TablaDetalle As String = ""
    Public IdDetalle As String = ""

    ' Comprobante electrónico.
    Public Clave As String = ""
    Public NumeroConsecutivo As String = ""
    Public FechaEnvio As String = ""
    Public FechaRegistro As String = ""
    Public FechaRespuesta As String = ""
    Public EnvioCorreo As String = ""
    Public EstadoEnvio As String = ""
    Public EnviadoHacienda As String = ""
    Public EstadoRespuestaHacienda As String = ""

    ' Partes de la clave y del número consecutivo.
    Public NumeroCedula As String = ""
    Public CodigoPais As String = ""
    Public TerminalPos As String = ""
    Public NumeroFactura As String = ""
    Public TipoDocumento As String = ""
    Public CasaMatriz As String = ""
    Public SituacionComprobante As String = ""
    Public CodigoSeguridad As String = ""
    Public Dia As String = ""
    Public Mes As String = ""
    Public Anno As String = ""

    ' Posiciones de impresión del tiquete.
    Public X As Single
    Public Y As Single
    Public Z As Single
    Public p As Single
End Module
End Namespace
