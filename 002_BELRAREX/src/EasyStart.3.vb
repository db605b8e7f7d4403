Imports System.IO.Ports

Partial Public Class EasyStart
    Inherits System.Windows.Forms.Form

End Class
