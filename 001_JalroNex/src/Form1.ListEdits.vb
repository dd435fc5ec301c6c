' Keeps the record lists il1, il2 and il3 sorted by name as list-view entries are added or edited,
' and reshapes il3 names when LVE31's column count changes. A record name may hold several columns
' joined by Chr(127). Each rebuild follows the same path: the numbers and the two date strings are
' packed into a Chr(127)-joined string, sorted in step with the names through Array.Sort's
' keys/items overload, and then the list is cleared and refilled with new imin objects. The edit
' handlers swap in the changed record, re-sort, call proc11, proc22 or proc33, and mark the form
' modified. pr3 reads zapnew, zapNw, o22, o44 and o55, and clears zapnew when it is done.
Partial Public Class Form1
	Inherits System.Windows.Forms.Form

	Dim zapNewDefault As String

	''' <summary>
	''' Adds a new il3 record named zapnew, or zapNw when zapnew is empty, with values o22, o44 and
	''' o55 and the current time as both dates, then re-sorts by name. The three branches cover
	''' multi-column names, single-column names, and an empty list, where no sort is needed.
	''' </summary>
	Private Sub pr3()
		Dim m1 As imin
		Dim n() As String = New String() {}
		Dim s() As String = New String() {}
		Dim t() As String = New String() {}
		Dim x() As Integer = New Integer() {}
		Dim y() As String = New String() {}
		Dim z() As String = New String() {}
		Dim u, v, w As Integer
		Dim kl, b, nm, oo, ss As String
		Dim ar() As String = New String() {"", "", "", "", ""}
		lc = LVE31.Columns.Count
		Dim dan = DateTime.Now.ToString()
		' With several columns only the first Chr(127)-separated field is the sort key, so the
		' keys t are sorted together with the original positions x, and the rows are then gathered
		' in that order.
		If lc > 1 Then
			If Vhod.Module1.il3.Count > 0 Then
				u = Vhod.Module1.il3.Count - 1
				' Each array has Count + 1 slots so the new record fits at index Count, after the
				' existing ones.
				ReDim n(u + 1)
				ReDim s(u + 1)
				ReDim t(u + 1)
				ReDim x(u + 1)
				ReDim y(u + 1)
				ReDim z(u + 1)
				For v = 0 To u 'kod
					m1 = DirectCast(Vhod.Module1.il3.Item(v), imin)
					n(v) = m1.name22
					t(v) = n(v).Split(Chr(127))(0)
					x(v) = v
					s(v) = m1.znach22.ToString & Chr(127) & m1.znach44.ToString & Chr(127) & m1.znach55.ToString & Chr(127) & m1.dat1 & Chr(127) & m1.dat2
				Next v
				If zapnew <> "" Then
					kl = zapnew
				Else
					kl = zapNw
				End If
				' Pads the new name with lc - 1 separators so it has one field per column; with lc
				' = 3 and zapnew "Abc", the name becomes "Abc" plus two Chr(127), which splits
				' into "Abc", "", "".
				For w = 0 To lc - 2
					kl &= Chr(127)
				Next w
				n(Vhod.Module1.il3.Count) = kl
				s(Vhod.Module1.il3.Count) = o22.ToString & Chr(127) & o44.ToString & Chr(127) & o55.ToString & Chr(127) & dan & Chr(127) & dan
				t(Vhod.Module1.il3.Count) = n(Vhod.Module1.il3.Count).Split(Chr(127))(0)
				x(Vhod.Module1.il3.Count) = Vhod.Module1.il3.Count
				' Example: t = {"b","a","c"} with x = {0,1,2} sorts to t = {"a","b","c"} and x =
				' {1,0,2}, so y(0) takes n(1), the record keyed "a".
				Array.Sort(t, x)
				For v = 0 To u + 1
					w = x(v)
					y(v) = n(w)
					z(v) = s(w)
				Next v
				Vhod.Module1.il3.Clear()
				For v = 0 To y.Length - 1
					Try
						' Fields come back in packing order: znach22, znach44, znach55, dat1,
						' dat2; the three numbers are restored with CInt.
						ar = z(v).Split(Chr(127))
					Catch ex As Exception
					End Try
					kl = ar(0)
					b = ar(1)
					nm = ar(2)
					oo = ar(3)
					ss = ar(4)
					Vhod.Module1.il3.Add(New imin(y(v), CInt(kl), CInt(b), CInt(nm), oo, ss))
				Next v
			Else
				If zapnew <> "" Then
					kl = zapnew
				Else
					kl = zapNw
				End If
				For w = 0 To lc - 2
					kl &= Chr(127)
				Next w
				Vhod.Module1.il3.Add(New imin(kl, o22, o44, o55, dan, dan))
			End If
		Else
			' With one column the whole name is the key, so names and packed values are sorted
			' together directly.
			If Vhod.Module1.il3.Count > 0 Then
				ReDim n(Vhod.Module1.il3.Count)
				ReDim s(Vhod.Module1.il3.Count)
				u = Vhod.Module1.il3.Count - 1
				For v = 0 To u 'kod
					m1 = DirectCast(Vhod.Module1.il3.Item(v), imin)
					n(v) = m1.name22
					s(v) = m1.znach22.ToString & Chr(127) & m1.znach44.ToString & Chr(127) & m1.znach55.ToString & Chr(127) & m1.dat1 & Chr(127) & m1.dat2
				Next v
				If zapnew <> "" Then
					n(Vhod.Module1.il3.Count) = zapnew
				Else
					n(Vhod.Module1.il3.Count) = zapNw
				End If
				s(Vhod.Module1.il3.Count) = o22.ToString & Chr(127) & o44.ToString & Chr(127) & o55.ToString & Chr(127) & dan & Chr(127) & dan
				Array.Sort(n, s)
				Vhod.Module1.il3.Clear()
				For v = 0 To n.Length - 1
					Try
						ar = s(v).Split(Chr(127))
					Catch ex As Exception
					End Try
					kl = ar(0)
					b = ar(1)
					nm = ar(2)
					oo = ar(3)
					ss = ar(4)
					Vhod.Module1.il3.Add(New imin(n(v), CInt(kl), CInt(b), CInt(nm), oo, ss))
				Next v
			Else
				If zapnew <> "" Then
					Vhod.Module1.il3.Add(New imin(zapnew, o22, o44, o55, dan, dan))
				Else
					Vhod.Module1.il3.Add(New imin(zapNw, o22, o44, o55, dan, dan))
				End If
			End If
		End If
		' Cleared so the next insert uses zapNw unless zapnew is set again.
		zapnew = ""
	End Sub
	''' <summary>
	''' Runs after an LVE1 edit; the selected row index is used directly as the il1 index, so the
	''' view and il1 are expected to be in the same order.
	''' </summary>
	Private Sub SavEd1() Handles LVE1.SavEd
		Dim m1 As imin = Nothing
		Dim n As Integer
		Dim s(), t() As String
		Dim x As Integer
		Dim y, z, a As String
		Dim b() As String = New String() {"", "", ""}
		bq55 = True
		n = LVE1.SelectedIndices(0)
		st7 = LVE1.SelectedItems(0).Text
		Dim dan As String
		m1 = DirectCast(Vhod.Module1.il1.Item(n), imin)
		ii72 = m1.znach22
		dan = m1.dat1
		' The edited record is removed and re-added with the new text. Its znach22 and original
		' dat1 are kept, the second date is set to now and the other two values are zero. The list
		' is then re-sorted so the new name lands in place.
		Vhod.Module1.il1.RemoveAt(n)
		Vhod.Module1.il1.Add(New imin(st7, ii72, 0, 0, dan, Date.Now.ToString))
		ReDim s(Vhod.Module1.il1.Count - 1)
		ReDim t(Vhod.Module1.il1.Count - 1)
		x = Vhod.Module1.il1.Count - 1
		For n = 0 To x 'razd infa-sort
			m1 = DirectCast(Vhod.Module1.il1.Item(n), imin)
			s(n) = m1.name22
			t(n) = m1.znach22.ToString & Chr(127) & m1.dat1 & Chr(127) & m1.dat2
		Next n
		' Names are sorted with their packed value strings, "znach22|dat1|dat2", kept alongside.
		Array.Sort(s, t)
		Vhod.Module1.il1.Clear()
		For n = 0 To s.Length - 1 'relization
			Try
				b = t(n).Split(Chr(127))
			Catch ex As Exception
			End Try
			y = b(0)
			z = b(1)
			a = b(2)
			Vhod.Module1.il1.Add(New imin(s(n), CInt(y), 0, 0, z, a))
		Next n
		' bq55 stays True across the rebuild and the proc11 call and is reset afterwards. The form
		' is then flagged modified and MIt12 is enabled.
		proc11()
		bq55 = False
		bModif = True
		MIt12.Enabled = True
		LVE1.EnsureVisible(LVE1.SelectedIndices(0))
	End Sub
	Private Sub SavEd2() Handles LVE2.SavEd
		Dim m As imin
		Dim m1 As imin
		Dim n As Integer
		Dim s(), t() As String
		Dim x, y, z As Integer
		Dim a, b, c, d, ee As String
		Dim e() As String = New String() {"", "", "", ""}
		bq55 = True
		n = LVE2.SelectedIndices(0)
		st7 = LVE2.SelectedItems(0).Text
		' The LVE2 row index addresses il22, not il2; the record's znach44 is then used as the key
		' to find the same entry in il2.
		m1 = DirectCast(Vhod.Module1.il22.Item(n), imin)
		x = Vhod.Module1.il2.Count - 1
		y = m1.znach22
		z = m1.znach44
		ii74 = m1.znach44
		a = m1.dat1
		' The loop exits with n at the first il2 record whose znach44 equals z.
		For n = 0 To x 'poisk v wolok
			m = DirectCast(Vhod.Module1.il2.Item(n), imin)
			If m.znach44 = z Then
				Exit For
			End If
		Next n
		Vhod.Module1.il2.RemoveAt(n)
		Vhod.Module1.il2.Add(New imin(st7, y, z, 0, a, Date.Now.ToString))
		' The remove and the add leave the count unchanged, so x is still the last index for the
		' loops below.
		ReDim s(Vhod.Module1.il2.Count - 1)
		ReDim t(Vhod.Module1.il2.Count - 1)
		For n = 0 To x
			m = DirectCast(Vhod.Module1.il2.Item(n), imin)
			s(n) = m.name22
			t(n) = m.znach22.ToString & Chr(127) & m.znach44.ToString & Chr(127) & m.dat1 & Chr(127) & m.dat2
		Next n
		Array.Sort(s, t)
		Vhod.Module1.il2.Clear()
		For n = 0 To x
			Try
				e = t(n).Split(Chr(127))
			Catch ex2 As Exception
			End Try
			b = e(0)
			c = e(1)
			d = e(2)
			ee = e(3)
			Vhod.Module1.il2.Add(New imin(s(n), CInt(b), CInt(c), 0, d, ee))
		Next n
		proc22()
		bq55 = False
		bModif = True
		MIt12.Enabled = True
		LVE2.EnsureVisible(LVE2.SelectedIndices(0))
	End Sub
	''' <summary>
	''' Works like SavEd2 but for LVE31. il33 rows are matched into il3 by znach55, and for
	''' multi-column views the stored name is rebuilt from all the selected item's subitems.
	''' </summary>
	Private Sub SavEd3() Handles LVE31.SavEd
		Dim m As imin
		Dim m1 As imin
		Dim ia As String
		Dim n, nn, x1 As Integer
		Dim s(), t(), u() As String
		Dim v() As Integer
		Dim w(), a() As String
		Dim x, y, z, u11 As Integer
		Dim a1, b1, c1, d1, e1 As String
		Dim ar() As String = New String() {"", "", "", "", ""}
		lc = LVE31.Columns.Count
		bq55 = True
		If lc > 1 Then
			n = LVE31.SelectedIndices(0)
			st7 = LVE31.SelectedItems(0).Text
			m1 = DirectCast(Vhod.Module1.il33.Item(n), imin)
			x = m1.znach22
			y = m1.znach44
			z = m1.znach55
			ii75 = z
			ia = m1.dat1
			u11 = Vhod.Module1.il3.Count - 1
			For n = 0 To u11 'poisk v wolok
				m = DirectCast(Vhod.Module1.il3.Item(n), imin)
				If m.znach55 = z Then
					Exit For
				End If
			Next n
			Vhod.Module1.il3.RemoveAt(n)
			Dim dan As String = st7
			' Example: with three columns and cells "A", "B" and "C", the stored name is "A" &
			' Chr(127) & "B" & Chr(127) & "C".
			For nn = 1 To lc - 1
				dan &= Chr(127) & LVE31.SelectedItems(0).SubItems(nn).Text
			Next nn
			Vhod.Module1.il3.Add(New imin(dan, x, y, z, ia, Date.Now.ToString))
			ReDim s(u11)	 'razd infa-sort
			ReDim t(u11)
			ReDim u(u11)
			ReDim v(u11)
			ReDim w(u11)
			ReDim a(u11)
			For n = 0 To u11
				m = DirectCast(Vhod.Module1.il3.Item(n), imin)
				s(n) = m.name22
				u(n) = s(n).Split(Chr(127))(0)
				v(n) = n
				t(n) = m.znach22.ToString & Chr(127) & m.znach44.ToString & Chr(127) & m.znach55.ToString & Chr(127) & m.dat1 & Chr(127) & m.dat2
			Next n
			' Only the first field is the sort key, so the positions v are sorted with the keys
			' and then used to gather names and packed values.
			Array.Sort(u, v)
			For n = 0 To u11
				x1 = v(n)
				w(n) = s(x1)
				a(n) = t(x1)
			Next n
			Vhod.Module1.il3.Clear()
			For n = 0 To u11 'realiz
				Try
					ar = a(n).Split(Chr(127))
				Catch ex As Exception
				End Try
				a1 = ar(0)
				b1 = ar(1)
				c1 = ar(2)
				d1 = ar(3)
				e1 = ar(4)
				Vhod.Module1.il3.Add(New imin(w(n), CInt(a1), CInt(b1), CInt(c1), d1, e1))
			Next n
		Else
			' In the single-column branch the edited text is the whole name, and names are sorted
			' directly with their packed values.
			n = LVE31.SelectedIndices(0)
			st7 = LVE31.SelectedItems(0).Text
			m1 = DirectCast(Vhod.Module1.il33.Item(n), imin)
			u11 = Vhod.Module1.il3.Count - 1
			x = m1.znach22
			y = m1.znach44
			z = m1.znach55
			ii75 = m1.znach55
			ia = m1.dat1
			For n = 0 To u11 'poisk v wolok
				m = DirectCast(Vhod.Module1.il3.Item(n), imin)
				If m.znach55 = z Then
					Exit For
				End If
			Next n
			Vhod.Module1.il3.RemoveAt(n)
			Vhod.Module1.il3.Add(New imin(st7, x, y, z, ia, Date.Now.ToString))
			ReDim s(Vhod.Module1.il3.Count - 1)
			ReDim t(Vhod.Module1.il3.Count - 1)
			For n = 0 To u11
				m = DirectCast(Vhod.Module1.il3.Item(n), imin)
				s(n) = m.name22
				t(n) = m.znach22.ToString & Chr(127) & m.znach44.ToString & Chr(127) & m.znach55.ToString & Chr(127) & m.dat1 & Chr(127) & m.dat2
			Next n
			Array.Sort(s, t)
			Vhod.Module1.il3.Clear()
			For n = 0 To u11 'realiz
				Try
					ar = t(n).Split(Chr(127))
				Catch ex As Exception
				End Try
				a1 = ar(0)
				b1 = ar(1)
				c1 = ar(2)
				d1 = ar(3)
				e1 = ar(4)
				Vhod.Module1.il3.Add(New imin(s(n), CInt(a1), CInt(b1), CInt(c1), d1, e1))
			Next n
		End If
		proc33()
		bq55 = False
		bModif = True
		MIt12.Enabled = True
		LVE31.EnsureVisible(LVE31.SelectedIndices(0))
	End Sub
	''' <summary>
	''' Reshapes every il3 name to the current column count without changing list order. A trailing
	''' Chr(127) is appended so the split yields an extra empty field for the new column.
	''' </summary>
	Private  Sub peregrAdd()
		Dim m1 As imin
		Dim n, nn As Integer
		Dim s(), t() As String
		Dim u As Integer
		Dim v, w, x, y, z As String
		Dim a() As String = New String() {"", "", "", "", ""}
		Dim b As String
		Dim c() As String = New String() {}
		lc = LVE31.Columns.Count
		ReDim s(Vhod.Module1.il3.Count - 1)
		ReDim t(Vhod.Module1.il3.Count - 1)
		ReDim c(lc - 1)
		u = Vhod.Module1.il3.Count - 1
		For n = 0 To u 'name emp
			m1 = DirectCast(Vhod.Module1.il3.Item(n), imin)
			b = m1.name22
			b &= Chr(127)
			Try
				c = b.Split(Chr(127))
			Catch ex As Exception
			End Try
			b = c(0)
			' Example: with lc = 3, a name with fields "A" and "B" splits into "A", "B", "" and is
			' rebuilt with those three fields. An index past the end of c is caught and that field
			' is left out.
			For nn = 1 To lc - 1
				Try
					b &= Chr(127) & c(nn)
				Catch ex As Exception
				End Try
			Next nn
			s(n) = b
			t(n) = m1.znach22.ToString & Chr(127) & m1.znach44.ToString & Chr(127) & m1.znach55.ToString & Chr(127) & m1.dat1 & Chr(127) & m1.dat2
		Next n
		' Records are rebuilt in their original order from the saved names and the packed values.
		Vhod.Module1.il3.Clear()
		For n = 0 To u 'realiz
			Try
				a = t(n).Split(Chr(127))
			Catch ex As Exception
			End Try
			v = a(0)
			w = a(1)
			x = a(2)
			y = a(3)
			z = a(4)
			Vhod.Module1.il3.Add(New imin(s(n), CInt(v), CInt(w), CInt(x), y, z))
		Next n
	End Sub
	''' <summary>
	''' Trims every il3 name to its first lc fields, keeping list order. With lc = 2, fields "A",
	''' "B", "C" become "A", "B", and with lc = 1 only the first field remains.
	''' </summary>
	Private  Sub peregrDel()
		Dim m1 As imin
		Dim n, nn As Integer
		Dim s(), t() As String
		Dim u As Integer
		Dim v, w, x, y, z As String
		Dim a() As String = New String() {"", "", "", "", ""}
		Dim b As String
		Dim c() As String = New String() {}
		lc = LVE31.Columns.Count
		ReDim s(Vhod.Module1.il3.Count - 1)
		ReDim t(Vhod.Module1.il3.Count - 1)
		ReDim c(lc - 1)
		u = Vhod.Module1.il3.Count - 1
		For n = 0 To u 'name emp
			m1 = DirectCast(Vhod.Module1.il3.Item(n), imin)
			b = m1.name22
			Try
				c = b.Split(Chr(127))
			Catch ex As Exception
			End Try
			b = c(0)
			If lc > 1 Then
				For nn = 1 To lc - 1
					Try
						b &= Chr(127) & c(nn)
					Catch ex As Exception
					End Try
				Next nn
			End If
			s(n) = b
			t(n) = m1.znach22.ToString & Chr(127) & m1.znach44.ToString & Chr(127) & m1.znach55.ToString & Chr(127) & m1.dat1 & Chr(127) & m1.dat2
		Next n
		Vhod.Module1.il3.Clear()
		' The numbers and dates are unpacked in the order znach22, znach44, znach55, dat1, dat2,
		' the same order used when packing.
		For n = 0 To u 'realiz
			Try
				a = t(n).Split(Chr(127))
			Catch ex As Exception
			End Try
			v = a(0)
			w = a(1)
			x = a(2)
			y = a(3)
			z = a(4)
			Vhod.Module1.il3.Add(New imin(s(n), CInt(v), CInt(w), CInt(x), y, z))
		Next n
	End Sub
End Class
