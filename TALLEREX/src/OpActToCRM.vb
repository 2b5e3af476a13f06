' Reads every contact from the Act framework session and builds an in-memory tree of companies,
' people, addresses, opportunities with quotes, communications and notes, then turns each company
' into CRM-side records and saves them. RunExport drives the run. First init loads the column
' mapping file into raw2notechoProperties. Then assignRelationshipsForEntireTree_Add fills
' masterCompanies and masterPeople, and assignRelationshipsForEntireTree_Update walks
' masterCompanies to either mark existing accounts or create and save new ones. The prefix of each
' mapped target name decides which entity an Act field is copied to. All of this state lives in
' module fields, so the steps must run in this order and one run at a time.
Imports System.IO
Imports System.Data.SqlClient
Imports Act.Framework.Contacts
Imports AdvantageCommonCode
Imports TALLEREX.SageCrm

Friend Module OpActToCRM

	''' <summary>
	''' Set from the FILTER_ON_DATE_RANGE setting at the start of each RunExport. When True,
	''' contacts that Contact2 already knows are skipped while the tree is built. Existing accounts
	''' are then loaded and exported rather than skipped.
	''' </summary>
	Private isPrefixFound As Boolean
	''' <summary>
	''' Companies keyed by the contact's Company text, or by a fallback name when that is Nothing.
	''' The field is replaced with an empty dictionary at each RunExport, filled by joinCompanyV2
	''' and walked in key order by assignRelationshipsForEntireTree_Update.
	''' </summary>
	Private masterCompanies As New Dictionary(Of String, Company)
	''' <summary>
	''' Holds each person that got through every step of the Add pass without an exception. It is
	''' replaced with a new list at each RunExport.
	''' </summary>
	Private masterPeople As New List(Of Person)
	Private masterUsers As New List(Of AdvantageCommonCode.Licencing.User)
	Private slk As New Dictionary(Of Guid, List(Of Act.Framework.Activities.Activity))
	''' <summary>
	''' A single control used only to turn note RTF into plain text: its Rtf property is set and its
	''' Text property is read back.
	''' </summary>
	Private rtbHookForRTF2TXT As New RichTextBox()
	''' <summary>
	''' Maps an Act field name to a target name, loaded by init. The target's prefix picks the
	''' entity: "customer/CUSTCONTACT" goes to persons, "customer/" to companies, "OPPORTUNITY" to
	''' opportunities, and a looked-up prefix to addresses. A "customer/CUSTCONTACT..." target also
	''' starts with "customer/", so such a field is copied onto the new company as well as the
	''' person.
	''' </summary>
	Private raw2notechoProperties As New Dictionary(Of String, String)

	<Serializable>
	Public MustInherit Class Entity
		Public recordManager As String = Nothing
		Public entityProperties As New Dictionary(Of String, Object)
		''' <summary>
		''' Value equality over entityProperties only: both objects need the same key set and an
		''' equal value under each key. recordManager and the subclass link fields are ignored.
		''' joinAddress uses this to merge identical addresses, and updateCompany uses it to find
		''' the primary contact and primary address.
		''' </summary>
		Public Overrides Function Equals(c As Object) As Boolean
			Dim e As Entity = TryCast(c, Entity)
			If e Is Nothing Then Return False
			' Comparing the key counts first lets the ContainsKey loop prove the two key sets are
			' identical. For example, {A,B} against {A,B,C} fails here, and {A,B} against {A,C}
			' fails on B in the next loop.
			If Me.entityProperties.Keys.Count <> e.entityProperties.Keys.Count Then Return False
			For Each s In Me.entityProperties.Keys
				If Not e.entityProperties.ContainsKey(s) Then Return False
			Next
			For Each s In Me.entityProperties.Keys
				Dim o1 As Object = Me.entityProperties(s)
				Dim o2 As Object = e.entityProperties(s)
				' Xor is True when exactly one side is Nothing, which counts as different. When
				' both are Nothing the empty ElseIf branch runs and the pair counts as equal.
				If (o1 Is Nothing) Xor (o2 Is Nothing) Then
					Return False
				ElseIf o1 Is Nothing Then
				ElseIf Not o1.Equals(o2) Then
					Return False
				End If
			Next

			Return True
		End Function
	End Class

	''' <summary>
	''' One Act contact. companyBelongsTo is set by joinCompanyV2, the linked lists are filled by
	''' the fetch methods, and _crmPers is set later by updateCompany.
	''' </summary>
	<Serializable>
	Public NotInheritable Class Person
		Inherits Entity
		Public primaryAddress As Address
		Friend companyBelongsTo As Company
		Public linkedAddresses As New List(Of Address)
		Public linkedCommunications As New List(Of Communication)
		Public linkedNotes As New List(Of Note)
		Public linkedOpportunities As New List(Of Opportunity)
		''' <summary>
		''' Stays Nothing until updateCompany calls SetCrmPerson, so GetCrmPerson returns Nothing
		''' before the company export step.
		''' </summary>
		Private _crmPers As Contact2
		Public Sub New()
			SetCrmPerson(Nothing)
		End Sub
		Friend Function GetCrmPerson() As Contact2
			Return Me._crmPers
		End Function
		Friend Sub SetCrmPerson(c As Contact2)
			Me._crmPers = c
		End Sub
	End Class

	''' <summary>
	''' An address shared by every person of the same company whose mapped address fields are all
	''' equal. The association lists hold the back links to those companies and persons.
	''' </summary>
	<Serializable>
	Public NotInheritable Class Address
		Inherits Entity
		Friend associatedCompanies As New List(Of Company)
		Friend associatedPersons As New List(Of Person)
	End Class

	''' <summary>
	''' The first contact that creates a company in joinCompanyV2 becomes primaryContact. The first
	''' distinct address added by joinAddress becomes primaryAddress.
	''' </summary>
	<Serializable>
	Public NotInheritable Class Company
		Inherits Entity
		Public primaryContact As Person
		Public primaryAddress As Address
		Public linkedAddresses As New List(Of Address)
		Public linkedPersons As New List(Of Person)
	End Class

	<Serializable>
	Public NotInheritable Class Communication
		Inherits Entity
		Friend attachmentPath As String = Nothing
		Friend associatedPersons As New List(Of Person)
		Friend associatedOpportunities As New List(Of Opportunity)
		Public Sub New()
		End Sub
		''' <summary>
		''' Copies into new list and dictionary containers, so adding to this object's lists later
		''' does not change c's. The Person, Opportunity and value objects inside them stay shared.
		''' </summary>
		Protected Sub CopyFrom(c As Communication)
			Me.associatedOpportunities = New List(Of Opportunity)(c.associatedOpportunities)
			Me.associatedPersons = New List(Of Person)(c.associatedPersons)
			Me.attachmentPath = c.attachmentPath
			Me.entityProperties = New Dictionary(Of String, Object)(c.entityProperties)
			Me.recordManager = c.recordManager
		End Sub
	End Class

	<Serializable>
	Public NotInheritable Class Note
		Inherits Entity
		Friend associatedPersons As New List(Of Person)
		Friend associatedOpportunities As New List(Of Opportunity)
	End Class

	<Serializable>
	Public NotInheritable Class Opportunity
		Inherits Entity
		Friend associatedPersons As New List(Of Person)
		Public linkedCommunications As New List(Of Communication)
		Public linkedNotes As New List(Of Note)
		Public linkedQuotes As New List(Of Quote)
	End Class

	''' <summary>
	''' Built only by joinOpportunities. Each quote gets exactly one line item and points back to
	''' its opportunity.
	''' </summary>
	<Serializable>
	Public NotInheritable Class Quote
		Inherits Entity
		Friend associatedOpportunity As Opportunity
		Public linkedLineItems As New List(Of QuoteLineItem)
	End Class

	<Serializable>
	Public NotInheritable Class QuoteLineItem
		Inherits Entity
		Friend associatedQuote As Quote
	End Class

	''' <summary>
	''' c is the path of the mapping file. When d is True, each person gets only CONTACTID and a
	''' company link, and the update pass only marks existing accounts. When d is False, full data
	''' is gathered, new accounts are created, and the outbox folder is opened at the end.
	''' </summary>
	Friend Sub RunExport(c As String, d As Boolean)
		Logger.WriteLog(Logger.LogLevel.INFO, "main started", 0, 0, 0)
		init(c)
		' Both collections are recreated so a second run does not keep companies or people from
		' the first.
		masterCompanies = New Dictionary(Of String, Company)
		masterPeople = New List(Of Person)
		isPrefixFound = Settings.getBooleanValue("FILTER_ON_DATE_RANGE")
		AccountRecord.ForgetLoadedAccounts()
		Try
			Logger.WriteLog(Logger.LogLevel.INFO, "Step 1: treeify", 0, 0, 0)
			' The tree steps only run when RunWithLogging returns True. Otherwise the run goes
			' straight to logging off.
			If ErrorReporter.RunWithLogging(AccessLevel.None, String.Empty) Then
				'objects are associated by populating the primary* and linked* elements for each object.
				assignRelationshipsForEntireTree_Add(d)
				' Must follow the Add pass, because it walks the masterCompanies that the Add pass
				' fills.
				assignRelationshipsForEntireTree_Update(d)
				If Not d AndAlso Directory.Exists(AppEnvironment.PersonalFolder & "\outbox") Then
					MessageBox.Show(StringLookup.Lookup(-1251748128))
					Process.Start(AppEnvironment.PersonalFolder & "\outbox")
				End If
			End If
		Catch ex As RecoverableException
		Catch ex As Exception
			' A RecoverableException, such as a failed database connection, is absorbed so the run
			' ends normally. Any other exception propagates after the Finally block logs off.
			Throw
		Finally
			Logger.WriteLog(Logger.LogLevel.INFO, "close", 0, 0, 0)
			' In Finally, so the Act session is logged off on success, on a recoverable stop and
			' on a propagated error alike.
			ActSessionManager.LogOff()
		End Try
		' Resets the progress display. It is reached only when no exception propagated.
		ProgressReporter.ReportProgress(0, String.Empty, Nothing, Nothing, Nothing)
	End Sub

	''' <summary>
	''' c carries RunExport's d flag. When True, only CONTACTID, the record manager and the company
	''' link are gathered for each contact.
	''' </summary>
	Private Sub assignRelationshipsForEntireTree_Add(c As Boolean)
		Dim cppp As Integer = 0
		Dim t As Integer = 0
		Try
			Try
				' A connection failure is shown to the user and turned into a
				' RecoverableException. The Finally block still calls CloseConnection.
				DatabaseConfig.OpenConnection()
			Catch sqlex As SqlException
				MessageBox.Show("There was a problem with the database connection: " & vbCrLf & vbCrLf & sqlex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
				Throw New RecoverableException()
			End Try
			Logger.WriteLog(Logger.LogLevel.INFO, "Step 1a new objects: query customers", 0, 0, 0)
			Dim contacts As ContactList = ActSessionManager.Session.Contacts.GetContacts(Nothing)
			'iterate over all contacts from ACT!
			t = contacts.Count
			For Each crmAppNativeContact As Contact In contacts
				Dim actPerson As Person = Nothing
				Try
					If crmAppNativeContact Is Nothing Then Debugger.Break()
					cppp += 1
					Logger.WriteLog(Logger.LogLevel.TRACE, "contact cache management: Enter " & cppp & " out of " & t, 0, 0, 0)
					Logger.WriteLog(Logger.LogLevel.TRACE, "contact cache management: Enter " & crmAppNativeContact.FullName, 0, 0, 0)
					' Percentage of contacts seen so far. For example, with cppp 3 and t 8 it is
					' 100*3/8 = 37.5, which CInt rounds to 38. Contacts filtered out or failing
					' still advance the count.
					ProgressReporter.ReportProgress(CInt(100 * cppp / t), "contact cache management: Enter " & cppp & " out of " & t, Nothing, Nothing, Nothing)
					actPerson = New Person
					' Added before the filter check so every person carries its Act ID. This also
					' means two different contacts never compare Equal as persons.
					actPerson.entityProperties.Add("CONTACTID", crmAppNativeContact.ID)
					' A filtered contact is dropped entirely: it joins no company and never
					' reaches masterPeople.
					If isPrefixFound AndAlso Contact2.IsKnownContact(crmAppNativeContact.ID) Then
						Logger.WriteLog(Logger.LogLevel.TRACE, "contact cache management: Enter: Filtered out by Company ID", 0, 0, 0)
						Continue For
					End If
					actPerson.recordManager = crmAppNativeContact.RecordManager
					If Not c Then
						For Each actColumnName As String In raw2notechoProperties.Keys
							Try
								Dim crmColumnName As String = raw2notechoProperties(actColumnName)
								If crmColumnName.StartsWith("customer/CUSTCONTACT") Then
									Logger.WriteLog(Logger.LogLevel.TRACE, "contact cache management: Enter " & actColumnName, 0, 0, 0)
									Dim o As Object = crmAppNativeContact.Fields(actColumnName, True)
									' Dictionary.Add throws on a duplicate key. If two Act fields
									' map to the same target, the exception reaches the
									' contact-level Catch and that contact is dropped.
									actPerson.entityProperties.Add(crmColumnName, o)
								End If
							Catch ex As Exception
								Throw
							End Try
						Next
					End If

					Logger.WriteLog(Logger.LogLevel.TRACE, "matchingCompanyExists( )", 0, 0, 0)
					Try
						' Must run before joinAddress, which reads d.companyBelongsTo set here.
						joinCompanyV2(crmAppNativeContact, actPerson, c)
					Catch ex As Exception
						Throw
					End Try

					If Not c Then
						Logger.WriteLog(Logger.LogLevel.TRACE, "matchingAddressExists( )", 0, 0, 0)
						joinAddress(crmAppNativeContact, actPerson)

						Logger.WriteLog(Logger.LogLevel.TRACE, "fetchSaleOpportunities( )", 0, 0, 0)
						fetchSaleOpportunities(crmAppNativeContact, actPerson)

						Logger.WriteLog(Logger.LogLevel.TRACE, "fetchHistory( )", 0, 0, 0)
						fetchHistory(crmAppNativeContact, actPerson)

						Logger.WriteLog(Logger.LogLevel.TRACE, "fetchActivity( )", 0, 0, 0)
						fetchActivity(crmAppNativeContact, actPerson)

						Logger.WriteLog(Logger.LogLevel.TRACE, "fetchNotes( )", 0, 0, 0)
						fetchNotes(crmAppNativeContact, actPerson)
					End If
					' Reached only when every step above succeeded for this contact.
					masterPeople.Add(actPerson)
				Catch ex As Exception
					' Takes the failed person off its company's person list so the update pass
					' does not export a half-built contact.
					If actPerson IsNot Nothing AndAlso actPerson.companyBelongsTo IsNot Nothing Then actPerson.companyBelongsTo.linkedPersons.Remove(actPerson)
					Debugger.Break()
				End Try
			Next
			Logger.WriteLog(Logger.LogLevel.TRACE, "tree generation complete", 0, 0, 0)
			ProgressReporter.ReportProgress(0, String.Empty, Nothing, Nothing, Nothing)
		Catch ex As Exception
			Throw
		Finally
			DatabaseConfig.CloseConnection()
		End Try
	End Sub

	''' <summary>
	''' Finds or creates the Company for contact c in masterCompanies and links person d to it both
	''' ways. e is the limited-sync flag.
	''' </summary>
	Private Sub joinCompanyV2(c As Contact, ByRef d As Person, e As Boolean)
		Try
			Dim actComp As String = c.Company
			' The fallback applies only when Company is Nothing. It tries the full name, then
			' "Unknown Company", and a numeric suffix keeps each such contact in its own company.
			' For example, if "Unknown Company" and "Unknown Company1" exist, the key becomes
			' "Unknown Company2".
			If actComp Is Nothing Then
				actComp = c.FullName
				If actComp Is Nothing Then
					actComp = "Unknown Company"
				End If
				If masterCompanies.ContainsKey(actComp) Then
					Dim k As Integer = 1
					While masterCompanies.ContainsKey(actComp & CStr(k))
						k += 1
					End While
					actComp = actComp & CStr(k)
				End If
			End If
			Dim comp As Company
			' A reused company keeps the properties, record manager and primary contact of the
			' contact that created it. Later contacts only add themselves to linkedPersons.
			If masterCompanies.ContainsKey(actComp) Then
				comp = masterCompanies(actComp)
			Else
				comp = New Company
				comp.entityProperties.Add("COMPANYNAME", actComp)
				comp.entityProperties.Add("ACT_ID", c.CompanyID)
				If e Then
					' In limited-sync mode the company carries only its name, Act company ID and
					' one looked-up sync field stored under a fixed key.
					comp.entityProperties.Add("customer/CUSTOMERNAME:dt_last_sync", c.Fields(StringLookup.Lookup(-1251721143), True))
				Else
					' Relies on the caller having set d.recordManager before this call, as the Add
					' pass does.
					comp.recordManager = d.recordManager
					For Each actColumnName As String In raw2notechoProperties.Keys
						Try
							Dim crmColumnName As String = raw2notechoProperties(actColumnName)
							If crmColumnName.StartsWith("customer/") Then
								Logger.WriteLog(Logger.LogLevel.TRACE, "contact cache management: Enter " & actColumnName, 0, 0, 0)
								Dim o As Object = c.Fields(actColumnName, True)
								comp.entityProperties.Add(crmColumnName, o)
							End If
						Catch ex As Exception
							Throw
						End Try
					Next
				End If
				' The contact that creates the company becomes its primary contact. updateCompany
				' later finds it with Entity.Equals.
				comp.primaryContact = d
				masterCompanies.Add(actComp, comp)
			End If

			' Both directions are set: updateCompany walks company to persons, and joinAddress
			' walks person to company.
			d.companyBelongsTo = comp
			comp.linkedPersons.Add(d)
		Catch ex As Exception
			Throw
		End Try
	End Sub

	''' <summary>
	''' Builds a candidate Address from the fields whose target starts with the looked-up address
	''' prefix. It then reuses an equal address already on the person's company, or adds the
	''' candidate there.
	''' </summary>
	Private Sub joinAddress(c As Contact, ByRef d As Person)
		Try
			Dim x As New Address
			Dim newAddress As Address = Nothing
			For Each actColumnName As String In raw2notechoProperties.Keys
				Try
					Dim crmColumnName As String = raw2notechoProperties(actColumnName)
					If crmColumnName.StartsWith(StringLookup.Lookup(-1251748839)) Then
						Logger.WriteLog(Logger.LogLevel.TRACE, "contact cache management: Enter " & actColumnName, 0, 0, 0)
						Dim o As Object = c.Fields(actColumnName, True)
						x.entityProperties.Add(crmColumnName, o)
					End If
				Catch ex As Exception
					Throw
				End Try
			Next
			' Needs companyBelongsTo to be set, which joinCompanyV2 does just before this call in
			' the Add pass.
			For Each thing As Address In d.companyBelongsTo.linkedAddresses
				' Equality covers every mapped address field. Two contacts of one company with
				' identical address values therefore share one Address object, which lists both of
				' them in associatedPersons.
				If x.Equals(thing) Then
					newAddress = thing
					Exit For
				End If
			Next
			If newAddress Is Nothing Then
				newAddress = x
				d.companyBelongsTo.linkedAddresses.Add(newAddress)
				newAddress.associatedCompanies.Add(d.companyBelongsTo)
				' Only the first distinct address of a company becomes its primary address. Later
				' ones are only linked.
				If d.companyBelongsTo.primaryAddress Is Nothing Then d.companyBelongsTo.primaryAddress = newAddress
			End If
			' Each call gives the person exactly one address, which is always its primary one.
			d.linkedAddresses.Add(newAddress)
			d.primaryAddress = newAddress
			newAddress.associatedPersons.Add(d)
		Catch ex As Exception
			Throw
		End Try
	End Sub

	''' <summary>
	''' Histories are read in ascending HISTORYID order. Types that ConvertActItem maps to Nothing
	''' are dropped rather than linked.
	''' </summary>
	Private Sub fetchHistory(c As Contact, ByRef d As Person)
		'create communication data from the history table.
		Try
			Dim actHistoryField As Act.Framework.Histories.HistoryFieldDescriptor = ActSessionManager.Session.Histories.GetFieldDescriptor("HISTORYID")
			Dim actHistoryComparers() As Act.Framework.Histories.HistorySortCriteria = {New Act.Framework.Histories.HistorySortCriteria(actHistoryField, System.ComponentModel.ListSortDirection.Ascending)}
			Dim actHistories As Act.Framework.Histories.HistoryList = ActSessionManager.Session.Histories.GetHistories(actHistoryComparers, c)
			For Each actHistory As Act.Framework.Histories.History In actHistories
				Dim communication As Communication = ConvertActItem(actHistory)
				If communication IsNot Nothing Then
					d.linkedCommunications.Add(communication)
					communication.associatedPersons.Add(d)
				End If
			Next
		Catch ex As Exception
			Throw
		End Try
	End Sub

	''' <summary>
	''' Activities already cleared in Act are skipped, and open ones go through the Activity
	''' overload of ConvertActItem.
	''' </summary>
	Private Sub fetchActivity(c As Contact, ByRef d As Person)
		'scheduled activities
		Try
			Dim actActivities As Act.Framework.Activities.ActivityList = ActSessionManager.Session.Activities.GetActivitiesForContact(c)
			For Each actActivity As Act.Framework.Activities.Activity In actActivities
				If Not actActivity.IsCleared Then
					Dim communication As Communication = ConvertActItem(actActivity)
					If communication IsNot Nothing Then
						d.linkedCommunications.Add(communication)
						communication.associatedPersons.Add(d)
					End If
				End If
			Next
		Catch ex As Exception
			Throw
		End Try
	End Sub

	''' <summary>
	''' Notes are read in ascending NOTEID order. The Note converter never returns Nothing, so no
	''' check is made before linking both ways.
	''' </summary>
	Private Sub fetchNotes(c As Contact, ByRef d As Person)
		Try
			Dim actNoteField As Act.Framework.Notes.NoteFieldDescriptor = ActSessionManager.Session.Notes.GetFieldDescriptor("NOTEID")
			Dim actNoteComparers() As Act.Framework.Notes.NoteSortCriteria = {New Act.Framework.Notes.NoteSortCriteria(actNoteField, System.ComponentModel.ListSortDirection.Ascending)}
			Dim actNotes As Act.Framework.Notes.NoteList = ActSessionManager.Session.Notes.GetNotes(actNoteComparers, c)
			For Each actNote As Act.Framework.Notes.Note In actNotes
				Dim note As Note = ConvertActItem(actNote)
				d.linkedNotes.Add(note)
				note.associatedPersons.Add(d)
			Next
		Catch ex As Exception
			Throw
		End Try
	End Sub

	''' <summary>
	''' Overload for notes attached to an Act opportunity. It links each converted note to the
	''' Opportunity in both directions.
	''' </summary>
	Private Sub fetchNotes(c As Act.Framework.Opportunities.Opportunity, ByRef d As Opportunity)
		'spin through NOTEs attached to opportunities
		Try
			Dim actNoteField As Act.Framework.Notes.NoteFieldDescriptor = ActSessionManager.Session.Notes.GetFieldDescriptor("NOTEID")
			Dim actNoteComparers() As Act.Framework.Notes.NoteSortCriteria = {New Act.Framework.Notes.NoteSortCriteria(actNoteField, System.ComponentModel.ListSortDirection.Ascending)}
			Dim actNotes As Act.Framework.Notes.NoteList = ActSessionManager.Session.Notes.GetNotes(actNoteComparers, c, Nothing, False)
			For Each actNote As Act.Framework.Notes.Note In actNotes
				Dim note As Note = ConvertActItem(actNote)
				d.linkedNotes.Add(note)
				note.associatedOpportunities.Add(d)
			Next
		Catch ex As Exception
			Throw
		End Try
	End Sub

	''' <summary>
	''' Builds one Opportunity for each Act opportunity of the contact. It copies the mapped
	''' OPPORTUNITY fields, maps the status, adds the dates and fixed values, turns each product
	''' into a quote, and links the result to the person.
	''' </summary>
	Private Sub fetchSaleOpportunities(c As Contact, ByRef d As Person)
		Try
			Dim actOpportunities As Act.Framework.Opportunities.OpportunityList = c.GetOpportunities()
			For Each actOpportunity As Act.Framework.Opportunities.Opportunity In actOpportunities
				Dim opportunity As New Opportunity
				For Each k In raw2notechoProperties.Keys
					Try
						Dim v As String = raw2notechoProperties(k)
						If v.StartsWith("OPPORTUNITY") Then
							Logger.WriteLog(Logger.LogLevel.TRACE, "contact cache management: Enter " & k, 0, 0, 0)
							Dim o As Object = actOpportunity.Fields(k, True)
							' A Boolean field becomes the text "TRUE" when set and Nothing when
							' clear, the same convention used for ISPRIVATE elsewhere.
							If TypeOf (o) Is Boolean Then
								If o = True Then
									o = "TRUE"
								Else
									o = Nothing
								End If
							End If
							opportunity.entityProperties.Add(v, o)
						End If
					Catch ex As Exception
						Throw
					End Try
				Next
				' Any status outside these four leaves PROBABILITY unset.
				Select Case actOpportunity.Status
					Case Act.Framework.Opportunities.OpportunityStatus.Inactive
						opportunity.entityProperties.Add("PROBABILITY", "On Hold")
					Case Act.Framework.Opportunities.OpportunityStatus.Lost
						opportunity.entityProperties.Add("PROBABILITY", "Lost")
					Case Act.Framework.Opportunities.OpportunityStatus.Open
						opportunity.entityProperties.Add("PROBABILITY", "In the Process")
					Case Act.Framework.Opportunities.OpportunityStatus.Won
						opportunity.entityProperties.Add("PROBABILITY", "Won")
				End Select

				Dim leadCloseDate As Date = CDate(actOpportunity.Fields("CLOSEDATE", True))
				' Dates a year or more ahead of now are left out. For example, a close date two
				' years ahead gives no LEADCLOSE key.
				If leadCloseDate < Now.AddYears(1) Then
					opportunity.entityProperties.Add("LEADCLOSE", leadCloseDate)
				End If

				Dim leadCreateDate As Date = actOpportunity.CreateDate
				If leadCreateDate < Now.AddYears(1) Then
					opportunity.entityProperties.Add("LEADCREATE", leadCreateDate)
				End If
				opportunity.entityProperties.Add("BUSINESSPROCESSER", actOpportunity.Stage.Process.Name)
				opportunity.entityProperties.Add("PROCINST", actOpportunity.Stage.Name)
				opportunity.entityProperties.Add("SIGNEDFLAG", 1)
				opportunity.entityProperties.Add("HASQUOTEFLAG", 0)
				opportunity.entityProperties.Add("OPPORTUNITY_IMPORTED", StringLookup.Lookup(-1251607669))
				opportunity.entityProperties.Add("STAGENUM", 3)
				opportunity.entityProperties.Add("OPPORTUNITYSTATUS", 3)
				opportunity.entityProperties.Add("OPPORTUNITYID", 3)
				opportunity.entityProperties.Add("OPPTYPE", 3)

				' Set before the products are read, because joinOpportunities copies the
				' opportunity's record manager onto each quote and line item.
				opportunity.recordManager = actOpportunity.RecordManager

				Dim oppProds As Act.Framework.CustomEntities.CustomEntityList(Of Act.Framework.Opportunities.OpportunityProduct) = actOpportunity.GetProducts()
				For Each prod As Act.Framework.Opportunities.OpportunityProduct In oppProds
					joinOpportunities(prod, opportunity)
				Next
				' Uses the first quote's QUOTEDATE, which is its product's create date. With no
				' products the value is "TBD".
				If opportunity.linkedQuotes.Count > 0 Then
					opportunity.entityProperties.Add(StringLookup.Lookup(-1251759456), opportunity.linkedQuotes(0).entityProperties("QUOTEDATE"))
				Else
					opportunity.entityProperties.Add(StringLookup.Lookup(-1251759456), "TBD")
				End If

				d.linkedOpportunities.Add(opportunity)
				opportunity.associatedPersons.Add(d)
			Next
		Catch ex As Exception
			Throw
		End Try
	End Sub

	''' <summary>
	''' d must already have its recordManager set, because it is copied to both new records.
	''' </summary>
	Private Sub joinOpportunities(c As Act.Framework.Opportunities.OpportunityProduct, d As Opportunity)
		'each opportunity product becomes a quote with a single line item
		Dim quote As New Quote
		Dim lineItem As New QuoteLineItem
		Dim ld As Date = c.CreateDate
		Dim nm As String = c.Name
		Dim qt As Decimal = c.Quantity
		Dim pr As Decimal = c.Price
		Dim rm As String = d.recordManager
		quote.entityProperties.Add("QUOTECREATED", ld)
		quote.entityProperties.Add("QUOTEDATE", ld)
		quote.entityProperties.Add("QUOTESTATUS", 0)
		quote.entityProperties.Add("CUSTOMER", 3)
		quote.entityProperties.Add("CURRENCY", 0)
		quote.entityProperties.Add("CURRENCY_SE", "USD")
		' The totals use the unit price alone. For example, quantity 4 at price 25 gives
		' GRANDTOTAL 25 and ITEMQUANTITY 4.
		quote.entityProperties.Add("GRANDTOTAL", pr)
		quote.entityProperties.Add("DISCOUNT", 3)
		quote.entityProperties.Add("SRC_CURRENCY", 0)
		quote.entityProperties.Add("SRC_CURSE", 3)
		quote.entityProperties.Add("SRC_GRANDTOTAL", pr)
		quote.entityProperties.Add("QUOTESALESPERSON", 3)
		' Set to the moment of export, not a date taken from Act.
		quote.entityProperties.Add("DUEDATE", Now)
		quote.entityProperties.Add("NOTES", "Nothing")
		quote.entityProperties.Add("IS_OPPORTUNITY_WON", 3)
		quote.entityProperties.Add("APPLIED_OPPOR_PROBABILITY", 3)
		quote.entityProperties.Add("TAXTOTAL", "TRUE")
		quote.entityProperties.Add("PROJECT/PROJECTID", 16002)
		quote.entityProperties.Add("PROJ_NAME", StringLookup.Lookup(-1251759920))
		quote.entityProperties.Add("QUOTE_DISCOUNT", 3)
		quote.recordManager = rm

		lineItem.entityProperties.Add("DATEPURCHASED", ld)
		lineItem.entityProperties.Add("ITEMNAME", nm)
		lineItem.entityProperties.Add("QUOTEID", 3)
		lineItem.entityProperties.Add("LINENUMBER", 3)
		lineItem.entityProperties.Add("ITEM", 1)
		lineItem.entityProperties.Add("TAXFLAG", StringLookup.Lookup(-1251760090))
		lineItem.entityProperties.Add("LNKDOC", 3)
		lineItem.entityProperties.Add("ITEMQUANTITY", qt)
		lineItem.entityProperties.Add("ITEMPRICE", pr)
		lineItem.entityProperties.Add("UNITCOST", 3)
		lineItem.entityProperties.Add("DISCOUNTERINOUTPUT", pr)
		lineItem.entityProperties.Add("TAX", 3)
		lineItem.entityProperties.Add(StringLookup.Lookup(-1251758205), 3)
		lineItem.recordManager = rm

		' Links are set both ways: line item to quote and quote to opportunity.
		quote.linkedLineItems.Add(lineItem)
		lineItem.associatedQuote = quote

		d.linkedQuotes.Add(quote)
		quote.associatedOpportunity = d
	End Sub

	''' <summary>
	''' Overload for histories attached to an Act opportunity, read in ascending HISTORYID order and
	''' linked to the Opportunity in both directions.
	''' </summary>
	Private Sub fetchHistory(c As Act.Framework.Opportunities.Opportunity, ByRef d As Opportunity)
		'spin through histories attached to opportunities
		Try
			Dim actHistoryField As Act.Framework.Histories.HistoryFieldDescriptor = ActSessionManager.Session.Histories.GetFieldDescriptor("HISTORYID")
			Dim actHistoryComparers() As Act.Framework.Histories.HistorySortCriteria = {New Act.Framework.Histories.HistorySortCriteria(actHistoryField, System.ComponentModel.ListSortDirection.Ascending)}
			Dim actHistories As Act.Framework.Histories.HistoryList = ActSessionManager.Session.Histories.GetHistories(actHistoryComparers, c)
			For Each actHistory As Act.Framework.Histories.History In actHistories
				Dim communication As Communication = ConvertActItem(actHistory)
				d.linkedCommunications.Add(communication)
				communication.associatedOpportunities.Add(d)
			Next
		Catch ex As Exception
			Throw
		End Try
	End Sub

	Private Function ConvertActItem(c As Act.Framework.Histories.History) As Communication
		Dim x As New Communication
		' The type name is lower-cased before it is compared with the looked-up names.
		Dim typeName As String = c.HistoryType.Name.ToLower

		' Types in the first case are dropped by returning Nothing. Every other matched case sets
		' COMMTYPE and IN_OUTBOUND, and some also keep the attachment file name. For an unmatched
		' type, Case Else only calls Debugger.Break, and the communication goes on without those
		' two keys.
		Select Case typeName
			Case StringLookup.Lookup(-1251758212), StringLookup.Lookup(-1251758229), StringLookup.Lookup(-1251758271), StringLookup.Lookup(-1251758274),
				 StringLookup.Lookup(-1251758316), StringLookup.Lookup(-1251758323), StringLookup.Lookup(-1251758342), StringLookup.Lookup(-1251758359),
				 StringLookup.Lookup(-1251758396), StringLookup.Lookup(-1251758416), StringLookup.Lookup(-1251758432), StringLookup.Lookup(-1251727939),
				 StringLookup.Lookup(-1251758445), StringLookup.Lookup(-1251758449), StringLookup.Lookup(-1251758490), StringLookup.Lookup(-1251758486),
				 StringLookup.Lookup(-1251758527), StringLookup.Lookup(-1251758518), StringLookup.Lookup(-1251758534), StringLookup.Lookup(-1251758575),
				 StringLookup.Lookup(-1251758599), StringLookup.Lookup(-1251758642), StringLookup.Lookup(-1251758664), StringLookup.Lookup(-1251758694),
				 StringLookup.Lookup(-1251758705), StringLookup.Lookup(-1251758725), StringLookup.Lookup(-1251758764), StringLookup.Lookup(-1251758794),
				 StringLookup.Lookup(-1251758832), StringLookup.Lookup(-1251758850), StringLookup.Lookup(-1251758888), StringLookup.Lookup(-1251758922),
				 StringLookup.Lookup(-1251758933), StringLookup.Lookup(-1251758976), StringLookup.Lookup(-1251758981), StringLookup.Lookup(-1251759016),
				 StringLookup.Lookup(-1251759050), StringLookup.Lookup(-1251759046), StringLookup.Lookup(-1251759077), StringLookup.Lookup(-1251761166),
				 StringLookup.Lookup(-1251761195), StringLookup.Lookup(-1251761204)
				' The contact-level fetchHistory checks for Nothing and skips these histories.
				Return Nothing
			Case StringLookup.Lookup(-1251761245)
				x.entityProperties.Add("COMMTYPE", StringLookup.Lookup(-1251761694))
				x.entityProperties.Add("IN_OUTBOUND", StringLookup.Lookup(-1251761726))
			Case StringLookup.Lookup(-1251761273)
				x.entityProperties.Add("COMMTYPE", StringLookup.Lookup(-1251761694))
				x.entityProperties.Add("IN_OUTBOUND", StringLookup.Lookup(-1251492454))
			Case StringLookup.Lookup(-1251761305), StringLookup.Lookup(-1251761322)
				x.attachmentPath = c.AttachmentFileName
				x.entityProperties.Add("COMMTYPE", StringLookup.Lookup(-1251761741))
				x.entityProperties.Add("IN_OUTBOUND", StringLookup.Lookup(-1251761726))
			Case StringLookup.Lookup(-1251761329)
				x.entityProperties.Add("COMMTYPE", StringLookup.Lookup(-1251761756))
				x.entityProperties.Add("IN_OUTBOUND", StringLookup.Lookup(-1251761771))
			Case StringLookup.Lookup(-1251761350)
				x.entityProperties.Add("COMMTYPE", StringLookup.Lookup(-1251761756))
				x.entityProperties.Add("IN_OUTBOUND", StringLookup.Lookup(-1251761726))
			Case StringLookup.Lookup(-1251761391)
				x.entityProperties.Add("COMMTYPE", StringLookup.Lookup(-1251761756))
				x.entityProperties.Add("IN_OUTBOUND", StringLookup.Lookup(-1251761726))
			Case StringLookup.Lookup(-1251761399), StringLookup.Lookup(-1251761435)
				x.entityProperties.Add("COMMTYPE", StringLookup.Lookup(-1251761787))
				x.entityProperties.Add("IN_OUTBOUND", StringLookup.Lookup(-1251761726))
			Case StringLookup.Lookup(-1251761445)
				' This history type is split further by its lower-cased activity type name. Two
				' names are dropped and two map to their own COMMTYPE values.
				Dim activityTypeName As String = c.HistoryType.ActivityTypeName.ToLower
				Select Case activityTypeName
					Case StringLookup.Lookup(-1251761781), StringLookup.Lookup(-1251761811)
						Return Nothing
					Case StringLookup.Lookup(-1251761851)
						x.entityProperties.Add("COMMTYPE", StringLookup.Lookup(-1251761875))
						x.entityProperties.Add("IN_OUTBOUND", StringLookup.Lookup(-1251761726))
					Case StringLookup.Lookup(-1251761865)
						x.entityProperties.Add("COMMTYPE", StringLookup.Lookup(-1251761892))
						x.entityProperties.Add("IN_OUTBOUND", StringLookup.Lookup(-1251761726))
					Case Else
						Debugger.Break()
				End Select
			Case StringLookup.Lookup(-1251761461)
				x.entityProperties.Add("COMMTYPE", StringLookup.Lookup(-1251761909))
				x.entityProperties.Add("IN_OUTBOUND", StringLookup.Lookup(-1251761726))
				x.attachmentPath = c.AttachmentFileName
			Case StringLookup.Lookup(-1251761501)
				x.entityProperties.Add("COMMTYPE", StringLookup.Lookup(-1251761928))
				x.entityProperties.Add("IN_OUTBOUND", StringLookup.Lookup(-1251761726))
			Case StringLookup.Lookup(-1251761511), StringLookup.Lookup(-1251761525)
				x.entityProperties.Add("COMMTYPE", StringLookup.Lookup(-1251761909))
				x.entityProperties.Add("IN_OUTBOUND", StringLookup.Lookup(-1251761726))
				x.attachmentPath = c.AttachmentFileName
			Case StringLookup.Lookup(-1251761542)
				x.entityProperties.Add("COMMTYPE", StringLookup.Lookup(-1251761938))
				x.entityProperties.Add("IN_OUTBOUND", StringLookup.Lookup(-1251761726))
			Case StringLookup.Lookup(-1251761580)
				x.entityProperties.Add("COMMTYPE", StringLookup.Lookup(-1251761694))
				x.entityProperties.Add("IN_OUTBOUND", StringLookup.Lookup(-1251761726))
			Case StringLookup.Lookup(-1251761599)
				x.entityProperties.Add("COMMTYPE", StringLookup.Lookup(-1251761694))
				x.entityProperties.Add("IN_OUTBOUND", StringLookup.Lookup(-1251492454))
			Case StringLookup.Lookup(-1251761602)
				Dim linkedTypeName As String = c.HistoryType.ActivityTypeName.ToLower
				Select Case linkedTypeName
					Case StringLookup.Lookup(-1251761781), StringLookup.Lookup(-1251761954)
						Return Nothing
					Case StringLookup.Lookup(-1251761851)
						x.entityProperties.Add("COMMTYPE", StringLookup.Lookup(-1251761875))
						x.entityProperties.Add("IN_OUTBOUND", StringLookup.Lookup(-1251492454))
					Case StringLookup.Lookup(-1251761865)
						x.entityProperties.Add("COMMTYPE", StringLookup.Lookup(-1251761892))
						x.entityProperties.Add("IN_OUTBOUND", StringLookup.Lookup(-1251492454))
					Case Else
						Debugger.Break()
				End Select
			Case StringLookup.Lookup(-1251761622)
				x.entityProperties.Add("COMMTYPE", StringLookup.Lookup(-1251761741))
				x.entityProperties.Add("IN_OUTBOUND", StringLookup.Lookup(-1251761726))
			Case StringLookup.Lookup(-1251761659)
				x.entityProperties.Add("COMMTYPE", StringLookup.Lookup(-1251761741))
				x.entityProperties.Add("IN_OUTBOUND", StringLookup.Lookup(-1251492454))
			Case Else
				Debugger.Break()
		End Select

		' The fields shared by all types are added after the Select, which adds only COMMTYPE and
		' IN_OUTBOUND, so these Add calls never meet an existing key.
		x.entityProperties.Add("COMMENT", c.Details)
		x.entityProperties.Add("COMMREGARDING", c.Regarding)
		If c.IsPrivate Then
			x.entityProperties.Add("ISPRIVATE", "TRUE")
		Else
			x.entityProperties.Add("ISPRIVATE", Nothing)
		End If
		x.recordManager = c.ManageUserName
		x.entityProperties.Add("SCHEDULETYPE", "HISTORY")
		x.entityProperties.Add("PRIORITY", StringLookup.Lookup(-1251607669))
		' Building a new Date from the ticks keeps the clock value but leaves the Kind as
		' Unspecified. key and value are simply the start and end times.
		Dim key As Date = New Date(c.StartTime.Ticks)
		Dim value As Date = New Date(c.EndTime.Ticks)
		x.entityProperties.Add("SCHEDDATE", key)
		x.entityProperties.Add("SCHEDENDDATE", value)
		x.entityProperties.Add("HISTCREATE", c.CreateDate)
		' HISTMOD and the looked-up key below hold the export time, not Act's modify time.
		x.entityProperties.Add("HISTMOD", Now)
		x.entityProperties.Add(StringLookup.Lookup(-1251762166), Now)

		Return x
	End Function

	''' <summary>
	''' Converts an open Act activity. Its type name is compared as is, without lower-casing. The
	''' result is always outbound and tagged as HISTORY, and the user it is scheduled for becomes
	''' its record manager.
	''' </summary>
	Private Function ConvertActItem(c As Act.Framework.Activities.Activity) As Communication
		Dim retVal As New Communication
		Dim typeName As String = c.Type.Name
		Select Case typeName
			Case StringLookup.Lookup(-1251760157), StringLookup.Lookup(-1251760166), StringLookup.Lookup(-1251760206), StringLookup.Lookup(-1251760222),
				 StringLookup.Lookup(-1251760226), StringLookup.Lookup(-1251760245), StringLookup.Lookup(-1251760285), StringLookup.Lookup(-1251760315)
				Return Nothing
			Case StringLookup.Lookup(-1251760324)
				retVal.entityProperties.Add("COMMTYPE", StringLookup.Lookup(-1251761756))
			Case StringLookup.Lookup(-1251760338)
				retVal.entityProperties.Add("COMMTYPE", StringLookup.Lookup(-1251761756))
			Case StringLookup.Lookup(-1251760365)
				retVal.entityProperties.Add("COMMTYPE", StringLookup.Lookup(-1251761909))
			Case StringLookup.Lookup(-1251761694)
				retVal.entityProperties.Add("COMMTYPE", StringLookup.Lookup(-1251761694))
			Case StringLookup.Lookup(-1251760378)
				retVal.entityProperties.Add("COMMTYPE", StringLookup.Lookup(-1251761875))
			Case StringLookup.Lookup(-1251760400)
				retVal.entityProperties.Add("COMMTYPE", StringLookup.Lookup(-1251761892))
			Case StringLookup.Lookup(-1251760402)
				retVal.entityProperties.Add("COMMTYPE", StringLookup.Lookup(-1251761741))
			Case Else
				Debugger.Break()
		End Select

		retVal.entityProperties.Add("COMMENT", c.Details)
		retVal.entityProperties.Add("COMMREGARDING", c.Regarding)
		retVal.entityProperties.Add("CONSIDER_SUCCESS", 1)
		retVal.entityProperties.Add("IN_OUTBOUND", "Outbound")
		retVal.recordManager = c.ScheduledFor
		If c.IsPrivate Then
			retVal.entityProperties.Add("ISPRIVATE", "TRUE")
		Else
			retVal.entityProperties.Add("ISPRIVATE", Nothing)
		End If
		retVal.entityProperties.Add("SCHEDULETYPE", "HISTORY")

		Dim minutesPast As Integer
		Dim alarmDate As Date
		Dim startTime As Date = New Date(c.StartTime.Ticks)
		Dim endTime As Date = New Date(c.EndTime.Ticks)
		retVal.entityProperties.Add("SCHEDDATE", startTime)
		retVal.entityProperties.Add("SCHEDENDDATE", endTime)

		' The alarm is carried only when it is set and not yet cleared. For example, a 10:00 start
		' with LeadMinutes 15 gives an ALARMDATE of 09:45.
		If c.IsAlarmed And Not c.IsAlarmCleared Then
			minutesPast = -c.LeadMinutes
			alarmDate = startTime.AddMinutes(minutesPast)
			retVal.entityProperties.Add("ALARMDATE", alarmDate)
			retVal.entityProperties.Add("ALARM", "TRUE")
		End If

		retVal.entityProperties.Add("HISTCREATE", c.CreateDate)
		retVal.entityProperties.Add("HISTMOD", Now)
		retVal.entityProperties.Add(StringLookup.Lookup(-1251762166), Now)

		' Priority names other than these four leave PRIORITY unset. "High" and "Very High" both
		' map to the same looked-up value.
		Select Case c.Priority.Name
			Case "Low"
				retVal.entityProperties.Add("PRIORITY", "Low")
			Case "High", "Very High"
				retVal.entityProperties.Add("PRIORITY", StringLookup.Lookup(-1251607669))
			Case "Normal"
				retVal.entityProperties.Add("PRIORITY", "Normal")
		End Select

		Return retVal
	End Function

	''' <summary>
	''' Only the display date, the plain text and the record manager are kept. The RTF is flattened
	''' through the shared RichTextBox.
	''' </summary>
	Private Function ConvertActItem(c As Act.Framework.Notes.Note) As Note
		Dim retVal As New Note
		retVal.entityProperties.Add("DISPLAYDATE", c.DisplayDate)
		Dim f As String = c.NoteText
		rtbHookForRTF2TXT.Rtf = f
		retVal.entityProperties.Add("NOTETEXT", rtbHookForRTF2TXT.Text)
		retVal.recordManager = c.ManageUserName
		Return retVal
	End Function

	''' <summary>
	''' Each line of file c must be "ActField,Target", split on the comma. A blank line or a line
	''' with two commas gives a part count other than 2 and raises an error with a 1-based line
	''' number. The same Act field appearing twice is also rejected.
	''' </summary>
	Private Sub init(c As String)
		Try
			' Cleared first so a second run does not keep mappings from the previous file.
			raw2notechoProperties.Clear()
			Logger.WriteLog(Logger.LogLevel.TRACE, StringLookup.Lookup(-1251712649) & c, 0, 0, 0)
			Dim s() As String = File.ReadAllLines(c)
			For i As Integer = 0 To s.Count - 1
				Dim k() As String = s(i).Split(","c)
				If k.Count <> 2 Then Throw New RecoverableException("Error on line " & CStr(i + 1) & " out of " & s.Count & " of the tablePairedGuids import file " & c)
				If raw2notechoProperties.ContainsKey(k(0)) Then Throw New RecoverableException(StringLookup.Lookup(-1251707710))
				raw2notechoProperties.Add(k(0), k(1))
			Next
		Catch ex As Exception
			Throw
		End Try
	End Sub

	''' <summary>
	''' c is RunExport's d flag. Each company built by the Add pass is either matched to an existing
	''' account and marked, or exported as a new record set. The foreign-key map from queryFKs is
	''' shared by every company.
	''' </summary>
	Private Sub assignRelationshipsForEntireTree_Update(c As Boolean)
		Dim truncName As String
		Dim cppp As Integer
		Dim firstChildName As String
		Dim cpiies As Dictionary(Of String, Integer)
		Dim t As Integer
		Dim currentCo As Company
		Try
			Try
				DatabaseConfig.OpenConnection()
			Catch sqlex As SqlException
				MessageBox.Show("There was a problem with the database connection: " & vbCrLf & vbCrLf & sqlex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
				Throw New RecoverableException()
			End Try

			' The setup scripts run only for a full run with the date-range filter off and
			' FULL_CONTACT_SCAN_FOR_FILE_SYNCS enabled.
			If Not c And Not isPrefixFound AndAlso Settings.getBooleanValue("FULL_CONTACT_SCAN_FOR_FILE_SYNCS") Then
				ExecuteSetupScripts()
			End If
			' Loaded once per run and passed to every create call as the lookup from
			' "table=(GUID)key" to queue ID.
			cpiies = queryFKs()
			cppp = 0
			t = masterCompanies.Count
			For Each crmData As KeyValuePair(Of String, Company) In masterCompanies
				Try
					cppp = cppp + 1
					firstChildName = crmData.Key
					currentCo = crmData.Value
					If c Then
						Logger.WriteLog(Logger.LogLevel.TRACE, "company cache management: Enter " & firstChildName, 0, 0, 0)
					Else
						Logger.WriteLog(Logger.LogLevel.TRACE, "company cache management: Enter " & firstChildName, 0, 0, 0)
					End If
					' Same rounding as in the Add pass. For example, company 1 of 3 reports
					' CInt(33.33) = 33.
					ProgressReporter.ReportProgress(CInt(100 * cppp / t), "company cache management: Enter " & cppp & " out of " & t, Nothing, Nothing, Nothing)
					truncName = firstChildName
					' Account lookups use at most the first 60 characters. Two company keys that
					' share their first 60 characters therefore resolve to the same account name.
					If truncName.Length > 60 Then truncName = truncName.Substring(0, 60)
					' With c True, only companies for which AccountRecord.ExistsByName returns True are
					' handled. Otherwise those companies are skipped unless the date-range filter
					' is on.
					If c Then
						If Not AccountRecord.ExistsByName(truncName) Then Continue For
						joinCompany(truncName, currentCo, cpiies)
					Else
						If Not isPrefixFound AndAlso AccountRecord.ExistsByName(truncName) Then Continue For
						updateCompany(truncName, currentCo, cpiies)
					End If
				Catch ex As Exception
					' A failure on one company is caught here, and the loop continues with the
					' next company.
					Debugger.Break()
				End Try
			Next
		Catch ex As Exception
			Debugger.Break()
			Throw
		Finally
			DatabaseConfig.CloseConnection()
		End Try
	End Sub

	''' <summary>
	''' Only marks the existing account named c as updated. The Company and the foreign-key map are
	''' not used.
	''' </summary>
	Private Sub joinCompany(c As String, d As Company, e As Dictionary(Of String, Integer))
		AccountRecord.FindByName(c).MarkUpdated()
	End Sub

	''' <summary>
	''' Creates the CRM-side records for one Company, or loads them when the filter is on and the
	''' account exists. It converts persons, opportunities, histories, notes and addresses, then
	''' saves them in a fixed order.
	''' </summary>
	Private Sub updateCompany(c As String, d As Company, e As Dictionary(Of String, Integer))
		Dim crmCompany As AccountRecord
		If isPrefixFound And AccountRecord.ExistsByName(c) Then
			crmCompany = AccountRecord.FindByName(c)
		Else
			crmCompany = AccountRecord.jkc(c, d, e)
		End If
		crmCompany.jkc(New List(Of ContactAssignment))
		crmCompany.jkc(New List(Of Contact2))
		crmCompany.jkc(New List(Of EntityDescriptor))
		crmCompany.jkc(New List(Of OpportunityRecord))
		Dim cpi_pers As Contact2
		Dim cpi_pers_ As Person
		Dim cpi_pajoin As Address
		Dim Q As CompanyRecord
		Dim crm_pers As Contact2
		Dim crm_oppo As OpportunityRecord
		Dim crm_opplines As QuoteRecord
		Dim cpi_oppo As Opportunity
		Dim cpi_hist As Communication
		Dim crm_cmmail As ContactAssignment
		Dim cpi_comnote As Note
		Dim crm_comnote As EntityDescriptor
		For Each cpi_pers_ In d.linkedPersons
			' The created contact is stored on the Person so the address loop below can reach it
			' through GetCrmPerson.
			cpi_pers = Contact2.CreateFromPerson(crmCompany, cpi_pers_, e)
			crmCompany.Contacts().Add(cpi_pers)
			cpi_pers_.SetCrmPerson(cpi_pers)
			' Because every person carries its own CONTACTID, this Equals matches only the contact
			' that created the company. The first note of that contact is also attached to the
			' account.
			If cpi_pers_.Equals(d.primaryContact) Then
				crmCompany.jkc(cpi_pers)
				If cpi_pers.Notes().Count > 0 Then cpi_pers.Notes()(0).AttachToAccount(crmCompany)
			End If

			For Each cpi_oppo In cpi_pers_.linkedOpportunities
				crm_oppo = OpportunityRecord.CreateOpportunityRecord(crmCompany, cpi_pers, cpi_oppo, e)
				crmCompany.Opportunities().Add(crm_oppo)
			Next
			For Each cpi_hist In cpi_pers_.linkedCommunications
				crm_cmmail = ContactAssignment.FromExport(crmCompany, cpi_pers, cpi_hist, e)
				crmCompany.Histories().Add(crm_cmmail)
			Next
			For Each cpi_comnote In cpi_pers_.linkedNotes
				crm_comnote = EntityDescriptor.FromExport(cpi_pers, EntityDescriptor.EntityKind.PERSON, cpi_comnote, e)
				crmCompany.Notes().Add(crm_comnote)
			Next
		Next
		crmCompany.jkc(New List(Of CompanyRecord))
		' Runs after the person loop so every person's CRM contact already exists. GetCrmPerson
		' would still return Nothing before that.
		For Each cpi_pajoin In d.linkedAddresses
			Q = CompanyRecord.FromExport(crmCompany, cpi_pajoin)
			crmCompany.Addresses().Add(Q)
			'doubly linked person <-> address join
			For Each cpi_pers_ In d.linkedPersons
				' Builds the person–address join from both sides: the address record lists the
				' contacts linked to it. Each contact whose primary address this is gets the
				' address record as its Company.
				If cpi_pers_.linkedAddresses.Contains(cpi_pajoin) Then Q.Contacts.Add(cpi_pers_.GetCrmPerson())
				If cpi_pajoin.Equals(cpi_pers_.primaryAddress) Then cpi_pers_.GetCrmPerson().Company = Q
			Next

			' Only the company's primary address is passed to the account's jkc.
			If cpi_pajoin.Equals(d.primaryAddress) Then crmCompany.jkc(Q)
		Next

		Try
			Try
				' If SaveNew raises a RecoverableException, nothing else for this company is
				' saved.
				crmCompany.SaveNew()
			Catch ex As RecoverableException
				Exit Sub
			End Try

			' Save order: contacts with their details and notes, then opportunities with quotes
			' and line items, then histories, account notes and addresses.
			For Each crm_pers In crmCompany.Contacts()
				crm_pers.SaveContact()
				For Each detail In crm_pers.Details()
					detail.SaveDetail()
				Next
				For Each cnf In crm_pers.Notes()
					cnf.SaveNote()
				Next
			Next
			For Each crm_oppo In crmCompany.Opportunities()
				crm_oppo.SaveOpportunity()
				For Each crm_opplines In crm_oppo.Quotes
					crm_opplines.SaveQuote()

					For Each oppLineOppCube In crm_opplines.LineItems
						oppLineOppCube.SaveLineItem()
					Next
				Next
			Next
			For Each crm_cmmail In crmCompany.Histories()
				crm_cmmail.SaveCommunication()
			Next
			For Each crm_comnote In crmCompany.Notes()
				crm_comnote.SaveNote()
			Next
			For Each crm_pa In crmCompany.Addresses()
				crm_pa.SaveAddress()
			Next

			' Runs only when the filter is off and an account with this name now exists.
			If Not isPrefixFound And AccountRecord.ExistsByName(crmCompany.Name) Then
				crmCompany.LinkPrimaryContactAndAddress()
			End If

			For Each ctp In crmCompany.Contacts()
				ctp.RemoveContact()
			Next
		Catch ex As Exception
			' Any failure while saving is caught here, so assignRelationshipsForEntireTree_Update
			' moves on to the next company.
			Debugger.Break()
		End Try
	End Sub

	''' <summary>
	''' Runs the 22 looked-up setup scripts in this fixed order, one command each.
	''' </summary>
	Friend Sub ExecuteSetupScripts()
		executeSetupScript(StringLookup.Lookup(-1251760718))
		executeSetupScript(StringLookup.Lookup(-1251595509))
		executeSetupScript(StringLookup.Lookup(-1251760721))
		executeSetupScript(StringLookup.Lookup(-1251760739))
		executeSetupScript(StringLookup.Lookup(-1251605572))
		executeSetupScript(StringLookup.Lookup(-1251760755))
		executeSetupScript(StringLookup.Lookup(-1251760769))
		executeSetupScript(StringLookup.Lookup(-1251760798))
		executeSetupScript(StringLookup.Lookup(-1251760814))
		executeSetupScript(StringLookup.Lookup(-1251760826))
		executeSetupScript(StringLookup.Lookup(-1251760848))
		executeSetupScript(StringLookup.Lookup(-1251760853))
		executeSetupScript(StringLookup.Lookup(-1251760895))
		executeSetupScript(StringLookup.Lookup(-1251760901))
		executeSetupScript(StringLookup.Lookup(-1251760918))
		executeSetupScript(StringLookup.Lookup(-1251760935))
		executeSetupScript(StringLookup.Lookup(-1251760952))
		executeSetupScript(StringLookup.Lookup(-1251760961))
		executeSetupScript(StringLookup.Lookup(-1251760981))
		executeSetupScript(StringLookup.Lookup(-1251760997))
		executeSetupScript(StringLookup.Lookup(-1251761014))
		executeSetupScript(StringLookup.Lookup(-1251480001))
	End Sub

	Private Sub executeSetupScript(c As String)
		' The script name is wrapped between two looked-up strings to form the command, which runs
		' on DatabaseConfig.LocalDBConnection.
		Dim cmd As String = StringLookup.Lookup(-1251761032) & c & StringLookup.Lookup(-1251761068)
		' Runs on DatabaseConfig.LocalDBConnection, and the affected row count is discarded. The
		' caller in this module runs it after DatabaseConfig.OpenConnection.
		Call New SqlCommand(cmd, DatabaseConfig.LocalDBConnection).ExecuteNonQuery()
	End Sub

	''' <summary>
	''' Reads queue rows that have a foreign key and a QueueDate within the last 18 years, oldest
	''' first. Each becomes the key "RelatesCRMTable=(GUID)FOREIGNKEY" with QUEUEID as its value;
	''' for example, table "customer" with key "X" gives "customer=(GUID)X". The same table and key
	''' appearing twice makes Dictionary.Add throw.
	''' </summary>
	Private Function queryFKs() As Dictionary(Of String, Integer)
		Dim retVal As New Dictionary(Of String, Integer)
		Dim cms As New SqlCommand("select * from queuetable where ForeignKey is not null and QueueDate between dateadd(year, -18, getdate()) and getdate() order by QueueDate asc", DatabaseConfig.LocalDBConnection)
		Dim R As SqlDataReader = cms.ExecuteReader()
		Try
			DataAccessHelper.ResetOrdinalCache()
			While R.Read
				Dim o2 As IDataRecord = R
				Dim tie As String = CStr(DataAccessHelper.ReadFieldValue(R, o2, "RelatesCRMTable", GetType(String)))
				Dim key As String = CStr(DataAccessHelper.ReadFieldValue(R, o2, "FOREIGNKEY", GetType(String)))
				Dim queueID As Integer = CInt(DataAccessHelper.ReadFieldValue(R, o2, "QUEUEID", GetType(Integer)))
				' A row whose table or key reads as Nothing is skipped.
				If tie IsNot Nothing AndAlso key IsNot Nothing Then retVal.Add(tie & "=(GUID)" & key, queueID)
			End While
		Finally
			' The reader is closed in Finally, even when a read or Add throws.
			R.Close()
		End Try
		Return retVal
	End Function

	''' <summary>
	''' Returns the queue ID stored under d, falling back to the "customer" entry. If that entry is
	''' also missing, the indexer throws KeyNotFoundException.
	''' </summary>
	Friend Function LookupId(c As Dictionary(Of String, Integer), d As String) As Integer
		If c.ContainsKey(d) Then
			Return c(d)
		Else
			Return c("customer")
		End If
	End Function

End Module
