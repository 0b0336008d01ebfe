''' <summary>
''' Empty subclass of BasePlugin; it adds no members and inherits everything from its base.
''' </summary>
Public Class InternetPlugin
    Inherits BasePlugin


End Class
