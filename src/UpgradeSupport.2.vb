Option Strict Off
Option Explicit On
Module UpgradeSupport
	' Creates an instance of IString
	Friend RpsTLBIString_definst As New NET_RpsTLB.IString
End Module
