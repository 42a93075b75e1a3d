' Builds the name of the named wait event that marks a service instance as started, and creates
' that event. CreateEventWaitHandle derives the name through CreateEventWaitHandleName, so any
' process that uses the same extension reaches the same operating-system event.
Imports System.Environment
Imports System.Security.AccessControl
Imports System.Threading

Namespace Tools

Public Class NamedEventTools

#Region "Constructor"

	''' <summary>
	''' Private, so the class serves only its shared helpers and is never instantiated.
	''' </summary>
	Private Sub New()

	End Sub

#End Region

#Region "Public methods"

	Public Shared Function CreateEventWaitHandleName(ServiceAddressExtension As String) As String

		' For example, extension "42" gives CYSADEX_SERVICE_STARTED_42; a Nothing extension throws
		' a NullReferenceException at ToString.
		Return String.Format("CYSADEX_SERVICE_STARTED_{0}", ServiceAddressExtension.ToString)

	End Function

	Public Shared Function CreateEventWaitHandle(ServiceAddressExtension As String) As EventWaitHandle

		Dim sEventWaitHandleName As String = CreateEventWaitHandleName(ServiceAddressExtension)

		' create security settings
		Dim security As EventWaitHandleSecurity = New EventWaitHandleSecurity()
		Dim userDomainNameUserName As String = String.Format("{0}\{1}", UserDomainName, UserName)
		security.AddAccessRule(New EventWaitHandleAccessRule(userDomainNameUserName,
															 EventWaitHandleRights.Modify,
															 AccessControlType.Allow))
		security.AddAccessRule(New EventWaitHandleAccessRule(userDomainNameUserName,
															 EventWaitHandleRights.ChangePermissions,
															 AccessControlType.Deny))
		' create non-signaled event
		Dim newlyCreated As Boolean
		' The event starts unsignaled and, being manual-reset, stays signaled after Set until
		' Reset. If an event of this name already exists, it is opened rather than created.
		Return New EventWaitHandle(False, EventResetMode.ManualReset, sEventWaitHandleName, newlyCreated)

	End Function

#End Region

End Class

End Namespace
