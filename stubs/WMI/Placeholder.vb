' Stand-in for WMI (System.Management) on this machine: see README.
Namespace Global.System.Management
End Namespace
