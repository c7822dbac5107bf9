''' <summary>
''' A public class with no fields, properties or methods of its own.
''' </summary>
Public Class CommandLineOptions



End Class
