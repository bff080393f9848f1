' Keeps one shared IString instance for use throughout this assembly.
Option Strict Off
Option Explicit On

Module UpgradeSupport
	''' <summary>
	''' This field is not ReadOnly, so assigning a new object changes it for all callers.
	''' </summary>
	Friend RpsTLBIString_definst As NET_RpsTLB.IString = New NET_RpsTLB.IString
End Module
