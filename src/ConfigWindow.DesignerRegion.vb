Imports System.Threading
Imports NETXP.Library
Imports NETXP.Components
Imports Microsoft.Win32

Partial Public Class ConfigWindow
    Inherits ThreadMarshalForm

#Region " Windows Form Designer generated code "

#End Region

End Class
