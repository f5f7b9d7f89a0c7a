' Keeps a set of named categories under positive integer keys, each with a description and a list
' of the tags that select it, while CategoriesTag records which keys one owner object has chosen.
' A tag with an owner registers itself in its parent's per-key lists as keys are added or removed,
' so both sides stay in step. Tags are found on and attached to owners by reflection over a
' property of type CategoriesTag. Editing works on a clone: Edit clones, a dialog changes the
' copy, and CloneApply writes it back while reusing the tags owners already hold. Loading from
' _Categories keys tags by owner name until ApplyToObjectsCollection is called with the objects.
Imports System.Windows.Forms
Imports App.Resources
Public Class Categories
#Region "ITEMS"
	''' <summary>
	''' Raised on rename with the new name and on removal with StringTable.GetString00(), which
	''' ParentModify reads as removal; both only when EnableModifyEvent is set.
	''' </summary>
	Public Event Modify(ByVal key As Integer, ByVal newValue As String)
	Public Event ModifyAll()
#End Region


	Dim mNames As New Dictionary(Of Integer, String)
	Dim mDesc As New Dictionary(Of Integer, String)
	''' <summary>
	''' For each key, the owned tags that select it; a tag under several keys appears in each of
	''' those lists.
	''' </summary>
	Dim mObjects As New Dictionary(Of Integer, List(Of CategoriesTag))
	Dim frozen As Boolean

	Private Sub New()
	End Sub
	''' <summary>
	''' Last key handed out; Add increments it past used keys, so with id 3 and keys {1, 2, 4} the
	''' next key is 5. Clone and CloneApply copy it so keys made in a copy are not reused.
	''' </summary>
	Friend id As Integer = 0
	Public Sub New(Title As String)
		Me.Title = Title
	End Sub

	Property Title As String

	Public Sub Clear()
		mNames.Clear()
		mDesc.Clear()
		mObjects.Clear()
	End Sub

	Public Function Clone() As Categories
		Dim cl As New Categories(Me.Title)
		' Maps each source tag to its copy, so a tag listed under several keys becomes one copy
		' holding all of them.
		Dim cloneTags As New Dictionary(Of CategoriesTag, CategoriesTag)
		For Each k In Me.Keys
			Dim nName = Me(k)
			Dim nDesc = mDesc(k)
			Dim objs = mObjects(k)
			cl.CloneAdd(nName, nDesc, k, objs, cloneTags)
		Next
		cl.id = Me.id
		Return cl
	End Function
	''' <summary>
	''' mNames(key) must be set before nobj.Add(key), because CategoriesTag.Add ignores keys its
	''' parent lacks. The key's object list is replaced, and owned copies refill it through Add and
	''' NamesValue_Add.
	''' </summary>
	Friend Sub CloneAdd(ByVal name As String, ByVal desc As String, ByVal key As Integer, ByVal objs As List(Of CategoriesTag), cloneTags As Dictionary(Of CategoriesTag, CategoriesTag))
		Me.mNames(key) = name
		Me.mDesc(key) = desc
		Dim nObjs As New List(Of CategoriesTag)
		Me.mObjects(key) = nObjs
		If objs IsNot Nothing Then
			For Each objn In objs
				Dim nobj As CategoriesTag
				If cloneTags.ContainsKey(objn) Then
					nobj = cloneTags(objn)
				Else
					nobj = New CategoriesTag(Me, objn.Multi, objn.Owner)
					cloneTags.Add(objn, nobj)
				End If
				nobj.Add(key)
			Next
		End If
	End Sub
	''' <summary>
	''' Clears the keys of each owner's live tag, drops keys missing from the copy, then rebuilds
	''' names, descriptions and tag lists from the copy and re-attaches tags to their owners.
	''' </summary>
	Public Sub CloneApply(ByVal myClone As Categories)
		Dim olds = GetAllNamesValues()
		For Each old In olds
			GetCategoriesTag(old.Owner).Clear()
		Next
		Dim removeKS As New List(Of Integer)
		For Each k In mNames.Keys
			If Not myClone.Keys.Contains(k) Then
				removeKS.Add(k)
			End If
		Next
		For Each k2 In removeKS
			Remove(k2)
		Next
		' Taking the copy's counter keeps keys added in the dialog from being handed out again.
		Me.id = myClone.id
		Try
			Dim cloneTags As New Dictionary(Of CategoriesTag, CategoriesTag)
			' An owner keeps its own tag object, so that those who hold it (a grid cell, Edit) see the change.
			For Each t In myClone.GetAllNamesValues()
				Dim live = If(t.Owner Is Nothing, Nothing, GetCategoriesTag(t.Owner))
				If live IsNot Nothing AndAlso live.Parent Is Me Then cloneTags(t) = live
			Next
			For Each k In myClone.Keys
				CloneAdd(myClone(k), myClone.Description(k), k, myClone.Objects(k), cloneTags)
			Next
		Catch ex As Exception
			MessageBoxX.Show(StringTable.GetString03() & ex.Message, False, False, False)
		End Try
		' Called without a collection: unless names are still pending from loading, this only sets
		' each tag back onto its owner.
		ApplyToObjectsCollection()
		RaiseEvent ModifyAll()
	End Sub

	Public Property EnableModifyEvent As Boolean = False

	Friend Sub NamesValue_Add(ByVal namesVal As CategoriesTag, ByVal key As Integer)
		Dim nList = mObjects(key)
		If Not nList.Contains(namesVal) Then
			nList.Add(namesVal)
		End If
	End Sub
	''' <summary>
	''' Tags without an owner never reach these lists, since CategoriesTag only calls in here when
	''' Owner is set.
	''' </summary>
	Friend Sub NamesValue_Remove(ByVal namesVal As CategoriesTag, ByVal key As Integer)
		Dim nList = mObjects(key)
		nList.Remove(namesVal)
	End Sub
	Friend Sub NamesValue_Dispose(ByVal namesVal As CategoriesTag)
		For Each ls In mObjects.Values
			If ls.Contains(namesVal) Then
				ls.Remove(namesVal)
			End If
		Next
	End Sub


	Public Function ToSerializableData() As _Categories
		Return New _Categories(Me)
	End Function
	Public Sub New(ByVal Data As _Categories)
		FromSerializableData(Data)
	End Sub
	Public Sub FromSerializableData(ByVal Data As _Categories)
		Me.Clear()
		' Owner names from the data map to one tag each, so a name listed under several categories
		' gets one tag with all those keys.
		mNamesValues = New Dictionary(Of String, CategoriesTag)
		For Each Catg In Data.Collection
			Me.Add(Catg.mName)
			Dim key = Me.Has(Catg.mName)
			Me.Description(key) = Catg.mDesc
			Dim mbs = Catg.mObjects
			For Each mb In mbs
				Dim va As CategoriesTag
				If Me.mNamesValues.ContainsKey(mb) Then
					va = Me.mNamesValues(mb)
				Else
					' Owner is the name text here; ApplyToObjectsCollection later swaps these for
					' tags on real objects.
					va = New CategoriesTag(Me, True, mb)
					Me.mNamesValues.Add(mb, va)
				End If
				va.Add(key)
			Next
		Next
	End Sub
	Private Function GetAllNamesValues() As List(Of CategoriesTag)
		Dim lst As New List(Of CategoriesTag)
		For Each obs In mObjects.Values
			For Each namesVal In obs
				If Not lst.Contains(namesVal) Then
					lst.Add(namesVal)
				End If
			Next
		Next
		Return lst
	End Function

	''' <summary>
	''' Late-bound: the collection needs Count and an integer indexer. Each object gets a fresh tag
	''' with no keys.
	''' </summary>
	Public Sub ResetCategoriesTags(ByVal ObjectsCollection As Object)
		For i As Integer = 0 To ObjectsCollection.Count - 1
			Dim obj = ObjectsCollection(i)
			SetCategoriesTag(obj, New CategoriesTag(Me, True, obj))
		Next
	End Sub
	Public Sub ApplyToObjectsCollection(Optional ByVal ObjectsCollection As Object = Nothing)
		If ObjectsCollection IsNot Nothing Then ResetCategoriesTags(ObjectsCollection)
		' Nothing means owners are already real objects; otherwise tags still carry owner names
		' from FromSerializableData.
		If mNamesValues Is Nothing Then
			Dim lst As List(Of CategoriesTag) = GetAllNamesValues()
			For Each NamesVal In lst
				Dim owner As Object = NamesVal.Owner
				If owner IsNot Nothing Then SetCategoriesTag(owner, NamesVal)
			Next
		Else
			Dim hastags As New Dictionary(Of String, CategoriesTag)
			For Each vk In mNames.Keys
				Dim tags = Me.mObjects(vk)
				Dim defTags As New List(Of CategoriesTag)
				For Each tagn In tags
					Dim objk As Object = Nothing
					' A name that is missing or makes Item throw leaves objk Nothing, and that
					' owner is skipped.
					Dim nameobj As String = TryCast(tagn.Owner, String)
					If nameobj IsNot Nothing Then
						Try
							objk = ObjectsCollection.Item(nameobj)
						Catch
						End Try
					End If
					If objk IsNot Nothing Then
						Dim va As CategoriesTag
						' hastags gives one new tag per owner name across all keys.
						If hastags.ContainsKey(nameobj) Then
							va = hastags(nameobj)
						Else
							va = New CategoriesTag(Me, True, objk)
							Me.SetCategoriesTag(objk, va)
							hastags.Add(nameobj, va)
						End If
						defTags.Add(va)
					End If
				Next
				' Keys are added after the scan, since va.Add appends to mObjects(vk), the list
				' being walked above.
				For Each cntns In defTags
					cntns.Add(vk)
				Next
			Next
			' Disposing takes the name-owned tags out of every key list and unhooks them; setting
			' the map to Nothing makes later calls take the first branch.
			For Each oldTag In mNamesValues.Values
				oldTag.Dispose()
			Next
			mNamesValues = Nothing
		End If
	End Sub

	Public Shared Sub SetCategoriesTag(ByVal owner As Object, ByVal namesVal As CategoriesTag)
		Dim p = GetCategoriesTagProp(owner)
		If p Is Nothing Then Throw New Exception(StringTable.GetString06())
		p.SetValue(owner, namesVal)
	End Sub
	Public Shared Function GetCategoriesTag(ByVal owner As Object) As CategoriesTag
		Dim p = GetCategoriesTagProp(owner)
		If p Is Nothing Then
			Return Nothing
		Else
			Return TryCast(p.GetValue(owner), CategoriesTag)
		End If
	End Function
	''' <summary>
	''' Returns the first public property typed CategoriesTag, or Nothing; SetCategoriesTag throws
	''' in that case while GetCategoriesTag returns Nothing.
	''' </summary>
	Shared Function GetCategoriesTagProp(ByVal owner As Object) As System.Reflection.PropertyInfo
		Dim ps = owner.GetType.GetProperties
		For Each p In ps
			If p.PropertyType Is GetType(CategoriesTag) Then
				Return p
			End If
		Next
		Return Nothing
	End Function
	''' <summary>
	''' Tries StringTable.GetString07() followed by 1, 2, 3 and so on; a taken name makes Add throw,
	''' which is swallowed, and the next number is tried.
	''' </summary>
	Friend Function Add() As Integer
		Dim index As Integer = 0
		Do
			index += 1
			Dim nam = StringTable.GetString07() + index.ToString
			Try
				Dim newk = Add(nam)
				If newk > 0 Then Return newk
			Catch
			End Try
		Loop
	End Function
	''' <summary>
	''' Owner name to tag, filled only while loading and cleared by ApplyToObjectsCollection.
	''' </summary>
	Dim mNamesValues As Dictionary(Of String, CategoriesTag)
	Public Function Add(ByVal newName As String) As Integer
		' The name is trimmed before the duplicate check, so "  Red " is stored as "Red" and a
		' later "red" throws, with the existing key as the inner exception's message.
		newName = newName.Trim
		Dim ek = Me.Has(newName)
		If ek > 0 Then Throw New Exception(StringTable.GetString08(), New SystemException(ek.ToString))
		Do
			id += 1
		Loop While mNames.ContainsKey(id)
		mNames.Add(id, newName)
		mDesc.Add(id, StringTable.GetString00())
		mObjects.Add(id, New List(Of CategoriesTag))
		Return id
	End Function

	''' <summary>
	''' Case-insensitive linear search; 0 means not found, which is safe since keys start at 1. The
	''' name is not trimmed here.
	''' </summary>
	Public Function Has(ByVal name As String) As Integer
		name = name.ToLower
		For Each key In mNames.Keys
			Dim value = mNames(key)
			If name = value.ToLower Then Return key
		Next
		Return 0
	End Function
	Public Function Remove(ByVal key As Integer) As Boolean
		If mNames.ContainsKey(key) Then
			Dim ls = mObjects(key)
			' Keys are removed from each tag directly: calling pv.Remove would go through
			' NamesValue_Remove and change ls while it is being enumerated.
			For Each pv As CategoriesTag In ls
				If pv.Keys.Contains(key) Then
					pv.Keys.Remove(key)
				End If
			Next
			mObjects.Remove(key)
			mNames.Remove(key)
			mDesc.Remove(key)
			' Ownerless tags are not in ls, so they only lose this key through the Modify event.
			If Not frozen AndAlso EnableModifyEvent Then
				RaiseEvent Modify(key, StringTable.GetString00())
			End If
			Return True
		Else
			Return False
		End If
	End Function
	Public Function Remove(ByVal name As String) As Boolean
		Dim k = Me.Has(name)
		If k > 0 Then
			Me.Remove(k)
			Return True
		Else
			Return False
		End If
	End Function
	Public ReadOnly Property Keys As List(Of Integer)
		Get
			Dim lst As New List(Of Integer)
			For Each k In mNames.Keys
				lst.Add(k)
			Next
			Return lst
		End Get
	End Property
	Public ReadOnly Property Count() As Integer
		Get
			Return mNames.Count
		End Get
	End Property
	Default Public Property Value(key As Integer) As String
		Get
			Return mNames(key)
		End Get
		Set(ByVal newValue As String)
			If mNames.ContainsKey(key) Then
				If newValue = Nothing Then newValue = StringTable.GetString00()
				newValue = newValue.Trim
				If newValue = StringTable.GetString00() Then Throw New Exception(StringTable.GetString09())
				' Keeping the same name in another case is allowed: "Red" may become "RED", but
				' renaming to "Blue" throws if another key holds "blue".
				If Me(key).ToLower = newValue.ToLower OrElse Has(newValue) = 0 Then
					mNames(key) = newValue
					If Not frozen AndAlso EnableModifyEvent Then
						RaiseEvent Modify(key, newValue)
					End If
				Else
					Throw New Exception(StringTable.GetString10())
				End If
			Else
				Throw New Exception(StringTable.GetString11())
			End If
		End Set
	End Property
	Public Property Description(ByVal key As Integer) As String
		Get
			Return mDesc(key)
		End Get
		Set(ByVal value As String)
			If value = Nothing Then value = StringTable.GetString00()
			value = value.Trim
			If mDesc.ContainsKey(key) Then
				mDesc(key) = value
			Else
				Throw New Exception(StringTable.GetString11())
			End If
		End Set
	End Property
	Public ReadOnly Property Objects(ByVal key As Integer) As List(Of CategoriesTag)
		Get
			Return mObjects(key)
		End Get
	End Property
	Public Function Values() As List(Of String)
		Dim vls As New List(Of String)
		For Each vl In mNames.Values
			vls.Add(vl)
		Next
		Return vls
	End Function
	''' <summary>
	''' Returns False when the dialog is not confirmed; the original is untouched until CloneApply.
	''' </summary>
	Public Shared Function Edit(ByVal sNames As Categories, ByVal Title As String, Optional ByVal descxs As List(Of String) = Nothing, Optional ByVal ParentForm As Form = Nothing) As Boolean
		Using itxm As New frmEditCategories With {.Owner = ParentForm, .Text = StringTable.GetString12() + sNames.Title}
			Dim ni = sNames.Clone()
			itxm.Edit(ni, Title, descxs)
			If itxm.DialogResult = DialogResult.OK Then
				sNames.CloneApply(ni)
				Return True
			End If
		End Using
	End Function
	Public Shared Function Edit(ByVal sNamesValue As CategoriesTag, ByVal Title As String, Optional ByVal ParentForm As Form = Nothing, Optional EnableAddorDelete As Boolean = False, Optional EnableEdit As Boolean = False, Optional ByVal descxs As List(Of String) = Nothing) As Boolean
		Using itxm As New frmEditCategories
			If Title = StringTable.GetString00() Then
				Title = StringTable.GetString12() + sNamesValue.Parent.Title
			End If
			itxm.Owner = ParentForm
			' Cloning the tag also clones its parent, so the dialog may add or delete categories
			' without touching the original.
			Dim ni = sNamesValue.Clone()
			If itxm.Edit(ni, Title, EnableAddorDelete, EnableEdit, descxs) = DialogResult.OK Then
				' Categories are applied before the keys, because SetKeys drops any key the parent
				' does not yet have, such as one created in the dialog.
				sNamesValue.Parent.CloneApply(ni.Parent)
				sNamesValue.SetKeys(ni.Keys)
				Return True
			End If
		End Using
	End Function
End Class
Public Class CategoriesTag
	Implements IDisposable

	ReadOnly Property Multi As Boolean
	ReadOnly Property Parent As Categories
	ReadOnly Property Keys As List(Of Integer)
	ReadOnly Property Owner As Object
	''' <summary>
	''' multi is only stored here; the shown code does not read it.
	''' </summary>
	Public Sub New(ByVal parent As Categories, Optional multi As Boolean = True, Optional ByVal Owner As Object = Nothing)
		Me.Parent = parent
		Me.Keys = New List(Of Integer)
		Me.Multi = multi
		Me.Owner = Owner
		' These handlers keep the tag reachable for as long as its parent is, until it is disposed.
		AddHandler Me.Parent.Modify, AddressOf ParentModify
		AddHandler Me.Parent.ModifyAll, AddressOf ParentModifyAll
	End Sub
	Friend Function Clone() As CategoriesTag
		Dim ps = Me.Parent.Clone()
		' No owner is passed, so the copy does not register itself in the cloned parent's lists.
		Dim rs As New CategoriesTag(ps, Me.Multi)
		rs.SetKeys(Me.Keys)
		Return rs
	End Function
	Public Sub SetKeys(newkeys As List(Of Integer))
		' Removing one at a time through Remove keeps the parent's per-key lists in step.
		Me.Clear()
		For Each k In newkeys
			Me.Add(k)
		Next
	End Sub
	Public Sub Clear()
		Do While Me.Keys.Count > 0
			Me.Remove(Me.Keys(0))
		Loop
	End Sub
	Public Sub Add(ByVal key As Integer)
		' Duplicates and keys unknown to the parent are ignored silently.
		If Not Me.Keys.Contains(key) AndAlso Me.Parent.Keys.Contains(key) Then
			Me.Keys.Add(key)
			If Owner IsNot Nothing Then Me.Parent.NamesValue_Add(Me, key)
		End If
	End Sub
	Public Sub Remove(ByVal key As Integer)
		If Me.Keys.Contains(key) Then
			Me.Keys.Remove(key)
			If Owner IsNot Nothing Then Me.Parent.NamesValue_Remove(Me, key)
		End If
	End Sub
	Private Sub ParentModifyAll()

	End Sub
	Private Sub ParentModify(ByVal key As Integer, ByVal newvalue As String)
		If newvalue = StringTable.GetString00() AndAlso Me.Keys.Contains(key) Then Me.Keys.Remove(key)
	End Sub
	''' <summary>
	''' True only when both tags share a parent and select at least one common key.
	''' </summary>
	Public Function Intersect(ByVal eValue As CategoriesTag) As Boolean
		If Me.Parent Is eValue.Parent Then
			For Each k In Me.Keys
				If eValue.Keys.Contains(k) Then Return True
			Next
		End If
		Return False
	End Function
	ReadOnly Property Values As List(Of String)
		Get
			Dim t As New List(Of String)
			For Each k In Me.Keys
				t.Add(Me.Parent(k))
			Next
			Return t
		End Get
	End Property
	Property Value As String
		Get
			Dim ret As String = StringTable.GetString00()
			For Each k In Me.Keys
				Try
					' A key the parent no longer has throws in its indexer and is skipped.
					ret += Me.Parent(k) & StringTable.GetString13()
				Catch ex As Exception

				End Try
			Next
			If ret.Length > 0 Then
				' Cuts the final two characters from the joined text.
				ret = ret.Substring(0, ret.Length - 2)
			End If
			Return ret
		End Get
		Set(ByVal newValue As String)
			Dim ls As New List(Of Integer)
			If newValue <> StringTable.GetString00() Then
				' Each part is trimmed and looked up case-insensitively; names with no category
				' are dropped, and the result replaces all current keys.
				Dim vls = newValue.Split(";")
				For Each vle In vls
					Dim k = Me.Parent.Has(Trim(vle))
					If k > 0 Then
						ls.Add(k)
					End If
				Next
			End If
			Me.SetKeys(ls)
		End Set
	End Property


	' Pour détecter les appels redondants

	Private disposedValue As Boolean

	' IDisposable
	Protected Overridable Sub Dispose(disposing As Boolean)
		If Not Me.disposedValue Then
			If disposing Then
				' Takes this tag out of every per-key list and stops its handlers from keeping it
				' reachable through the parent.
				Me.Parent.NamesValue_Dispose(Me)
				RemoveHandler Me.Parent.Modify, AddressOf ParentModify
				RemoveHandler Me.Parent.ModifyAll, AddressOf ParentModifyAll
			End If
		End If
		Me.disposedValue = True
	End Sub
	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
	End Sub
End Class
