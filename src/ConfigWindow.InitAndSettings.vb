Imports NETXP.Controls
Imports NETXP.Controls.TaskPane
Imports NETXP.Components
Imports NETXP.Win32.User32
Imports NETXP.Library.Paths
Imports NETXP.Library.Enumerations
Imports NETXP.Library
Imports NETXP.Components.Extenders
Imports System.Xml.Serialization

Partial Public Class ConfigWindow

    Inherits ThreadMarshalForm


#Region "Init"

#End Region
#Region "Settings"

#End Region


End Class
