' Declares managed counterparts of scripting-runtime COM types: three enums whose values mirror
' the COM constants, and a COM-imported drive collection class whose only member hands out an
' enumerator supplied by the runtime.
Imports BelsaVio
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices

Namespace Global.IWshRuntimeLibrary
	
	Public Enum CompareMethod
		BinaryCompare = 0
		TextCompare = 1
		DatabaseCompare = 2
	End Enum
	
	Public Enum DriveTypeConst
		UnknownType = 0
		Removable = 1
		Fixed = 2
		Remote = 3
		CDRom = 4
		RamDisk = 5
	End Enum
	
	''' <summary>
	''' Each nonzero value is a distinct power of two, so attributes combine with Or, for example
	''' ReadOnly Or Hidden gives 3.
	''' </summary>
	Public Enum FileAttribute
		Normal = 0
		[ReadOnly] = 1
		Hidden = 2
		System = 4
		Volume = 8
		Directory = 16
		Archive = 32
		[Alias] = 1024
		Compressed = 2048
	End Enum
	
	<ComImport(),  _
	 ClassInterface(ClassInterfaceType.None),  _
	 Guid("C7C3F5B2-88A3-11D0-ABCB-00A0C90FFFC0")>  _
	Public Class DrivesClass
		Implements IDriveCollection
		Implements Drives
		Implements Global.System.Collections.IEnumerable
		''' <summary>
		''' DispId -4 marks the COM new-enum member, and the custom marshaler wraps the returned COM
		''' enumerator as an IEnumerator, so For Each works with no managed body.
		''' </summary>
		<MethodImpl(MethodImplOptions.InternalCall), DispId(-4), TypeLibFunc(TypeLibFuncFlags.FRestricted Or TypeLibFuncFlags.FHidden)>  _
		Public Overridable Function GetEnumerator() As  _
			<MarshalAs(UnmanagedType.CustomMarshaler,  _
			MarshalType:="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")> Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
		End Function
	End Class
End Namespace
