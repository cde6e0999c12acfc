Imports System.Resources
Imports ValteVio.NEnums

''' <summary>
''' The texts of the keys that the other parts show, read by key (a member of ETranslation) from
''' the part's resource Language.resx in the current UI culture.
''' </summary>
Public Class Language

#Region "Fields"

    ''' <summary>
    ''' Created once, when the class is first used, and shared by every property below. The manager
    ''' finds the embedded Language.resx resources through the base name ValteVio.Language together
    ''' with the assembly that holds Language. If the root namespace or the resource file name
    ''' changes, lookups throw MissingManifestResourceException because no neutral resources are
    ''' found.
    ''' </summary>
    Private Shared ReadOnly _resources As New ResourceManager("ValteVio.Language", GetType(Language).Assembly)

#End Region

#Region "Methods"

    ''' <summary>
    ''' The text of a key in the current UI culture.
    ''' </summary>
    Private Shared Function mGetText(ByVal iKey As ETranslation) As String
        ' The resource key is the name of the enum member, so ETranslation.GENERAL_OK becomes the
        ' string GENERAL_OK. The member name and the resx entry name must therefore match exactly.
        ' GetString reads the calling thread's CurrentUICulture on every call. If that culture has
        ' no entry for the key, it falls back through the parent cultures to the neutral
        ' resources. A key that none of them has returns Nothing, not an exception. Nothing is
        ' cached here beyond what ResourceManager keeps itself, so a switch of UI culture shows up
        ' on the next read.
        Return _resources.GetString(iKey.ToString())
    End Function

#End Region

#Region "Properties"

    ''' <summary>Text of ETranslation.BRIGHT_LICENCE_GETPHONECODE.</summary>
    Public Shared ReadOnly Property BRIGHT_LICENCE_GETPHONECODE As String
        Get
            ' Every property below follows one pattern: its name, the ETranslation member and the
            ' resx key are the same text, and each read does a fresh lookup through mGetText. To
            ' add a text, add the enum member, a resx entry with the same name and a property
            ' shaped like this one.
            Return mGetText(ETranslation.BRIGHT_LICENCE_GETPHONECODE)
        End Get
    End Property

    ''' <summary>Text of ETranslation.BRIGHT_LICENCE_PHONECODE_CONTACT.</summary>
    Public Shared ReadOnly Property BRIGHT_LICENCE_PHONECODE_CONTACT As String
        Get
            Return mGetText(ETranslation.BRIGHT_LICENCE_PHONECODE_CONTACT)
        End Get
    End Property

    ''' <summary>Text of ETranslation.BRIGHT_LICENCE_SETPHONECODE.</summary>
    Public Shared ReadOnly Property BRIGHT_LICENCE_SETPHONECODE As String
        Get
            Return mGetText(ETranslation.BRIGHT_LICENCE_SETPHONECODE)
        End Get
    End Property

    ''' <summary>Text of ETranslation.BRIGHT_LICENCE_SETPHONECODE_FAILED.</summary>
    Public Shared ReadOnly Property BRIGHT_LICENCE_SETPHONECODE_FAILED As String
        Get
            Return mGetText(ETranslation.BRIGHT_LICENCE_SETPHONECODE_FAILED)
        End Get
    End Property

    ''' <summary>Text of ETranslation.BRIGHT_LICENCE_SETPHONECODE_OK.</summary>
    Public Shared ReadOnly Property BRIGHT_LICENCE_SETPHONECODE_OK As String
        Get
            Return mGetText(ETranslation.BRIGHT_LICENCE_SETPHONECODE_OK)
        End Get
    End Property

    ''' <summary>Text of ETranslation.BRIGHT_NET_BACKUPFILES.</summary>
    Public Shared ReadOnly Property BRIGHT_NET_BACKUPFILES As String
        Get
            ' The result depends on the UI culture of the thread that reads it. A worker thread
            ' whose CurrentUICulture differs from the UI thread's gets the text in that other
            ' language.
            Return mGetText(ETranslation.BRIGHT_NET_BACKUPFILES)
        End Get
    End Property

    ''' <summary>Text of ETranslation.BRIGHT_NET_CONNECTINGTOSERVER.</summary>
    Public Shared ReadOnly Property BRIGHT_NET_CONNECTINGTOSERVER As String
        Get
            Return mGetText(ETranslation.BRIGHT_NET_CONNECTINGTOSERVER)
        End Get
    End Property

    ''' <summary>Text of ETranslation.BRIGHT_NET_DOWNLOADINGFILES.</summary>
    Public Shared ReadOnly Property BRIGHT_NET_DOWNLOADINGFILES As String
        Get
            Return mGetText(ETranslation.BRIGHT_NET_DOWNLOADINGFILES)
        End Get
    End Property

    ''' <summary>Text of ETranslation.BRIGHT_NET_FINALIZING.</summary>
    Public Shared ReadOnly Property BRIGHT_NET_FINALIZING As String
        Get
            Return mGetText(ETranslation.BRIGHT_NET_FINALIZING)
        End Get
    End Property

    ''' <summary>Text of ETranslation.BRIGHT_NET_INITIALIZING.</summary>
    Public Shared ReadOnly Property BRIGHT_NET_INITIALIZING As String
        Get
            Return mGetText(ETranslation.BRIGHT_NET_INITIALIZING)
        End Get
    End Property

    ''' <summary>Text of ETranslation.BRIGHT_NET_TESTING_ITEM.</summary>
    Public Shared ReadOnly Property BRIGHT_NET_TESTING_ITEM As String
        Get
            Return mGetText(ETranslation.BRIGHT_NET_TESTING_ITEM)
        End Get
    End Property

    ''' <summary>Text of ETranslation.BRIGHT_NET_TITLE.</summary>
    Public Shared ReadOnly Property BRIGHT_NET_TITLE As String
        Get
            Return mGetText(ETranslation.BRIGHT_NET_TITLE)
        End Get
    End Property

    ''' <summary>Text of ETranslation.BRIGHT_NET_UPLOADINGFILES.</summary>
    Public Shared ReadOnly Property BRIGHT_NET_UPLOADINGFILES As String
        Get
            Return mGetText(ETranslation.BRIGHT_NET_UPLOADINGFILES)
        End Get
    End Property

    ''' <summary>Text of ETranslation.BRIGHT_NET_WAITINGFORFILES.</summary>
    Public Shared ReadOnly Property BRIGHT_NET_WAITINGFORFILES As String
        Get
            Return mGetText(ETranslation.BRIGHT_NET_WAITINGFORFILES)
        End Get
    End Property

    ''' <summary>Text of ETranslation.BRIGHT_PRINT_ERRORWHILEPRINTING.</summary>
    Public Shared ReadOnly Property BRIGHT_PRINT_ERRORWHILEPRINTING As String
        Get
            ' A caller that stores the returned string keeps the language that was in force at
            ' that moment. Reading the property again after a culture switch gives the text for
            ' the new culture.
            Return mGetText(ETranslation.BRIGHT_PRINT_ERRORWHILEPRINTING)
        End Get
    End Property

    ''' <summary>Text of ETranslation.BRIGHT_PRINT_FINISHEDPRINTING.</summary>
    Public Shared ReadOnly Property BRIGHT_PRINT_FINISHEDPRINTING As String
        Get
            Return mGetText(ETranslation.BRIGHT_PRINT_FINISHEDPRINTING)
        End Get
    End Property

    ''' <summary>Text of ETranslation.BRIGHT_PRINT_INITIALIZING.</summary>
    Public Shared ReadOnly Property BRIGHT_PRINT_INITIALIZING As String
        Get
            Return mGetText(ETranslation.BRIGHT_PRINT_INITIALIZING)
        End Get
    End Property

    ''' <summary>Text of ETranslation.BRIGHT_PRINT_PRINTINGDOCUMENT.</summary>
    Public Shared ReadOnly Property BRIGHT_PRINT_PRINTINGDOCUMENT As String
        Get
            Return mGetText(ETranslation.BRIGHT_PRINT_PRINTINGDOCUMENT)
        End Get
    End Property

    ''' <summary>Text of ETranslation.BRIGHT_PRINT_PRINTINGPAGE.</summary>
    Public Shared ReadOnly Property BRIGHT_PRINT_PRINTINGPAGE As String
        Get
            Return mGetText(ETranslation.BRIGHT_PRINT_PRINTINGPAGE)
        End Get
    End Property

    ''' <summary>Text of ETranslation.COMMUNICATION_FAILED_DISCONNECTING.</summary>
    Public Shared ReadOnly Property COMMUNICATION_FAILED_DISCONNECTING As String
        Get
            ' Like every property here, this returns Nothing when the key is missing in the
            ' current culture chain. Callers that concatenate or measure the text have to allow
            ' for that.
            Return mGetText(ETranslation.COMMUNICATION_FAILED_DISCONNECTING)
        End Get
    End Property

    ''' <summary>Text of ETranslation.CONFIRM_ARE_YOU_SURE.</summary>
    Public Shared ReadOnly Property CONFIRM_ARE_YOU_SURE As String
        Get
            Return mGetText(ETranslation.CONFIRM_ARE_YOU_SURE)
        End Get
    End Property

    ''' <summary>Text of ETranslation.CONTROL_CHOICELIST_ENTERACODE.</summary>
    Public Shared ReadOnly Property CONTROL_CHOICELIST_ENTERACODE As String
        Get
            Return mGetText(ETranslation.CONTROL_CHOICELIST_ENTERACODE)
        End Get
    End Property

    ''' <summary>Text of ETranslation.CONTROL_CHOICELIST_INVALIDCODE.</summary>
    Public Shared ReadOnly Property CONTROL_CHOICELIST_INVALIDCODE As String
        Get
            Return mGetText(ETranslation.CONTROL_CHOICELIST_INVALIDCODE)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_APRIL.</summary>
    Public Shared ReadOnly Property GENERAL_APRIL As String
        Get
            ' The full and short month names are separate keys with separate resx entries. Neither
            ' is derived from the other, so each culture needs both.
            Return mGetText(ETranslation.GENERAL_APRIL)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_APRIL_SHORT.</summary>
    Public Shared ReadOnly Property GENERAL_APRIL_SHORT As String
        Get
            Return mGetText(ETranslation.GENERAL_APRIL_SHORT)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_AUGUST.</summary>
    Public Shared ReadOnly Property GENERAL_AUGUST As String
        Get
            Return mGetText(ETranslation.GENERAL_AUGUST)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_AUGUST_SHORT.</summary>
    Public Shared ReadOnly Property GENERAL_AUGUST_SHORT As String
        Get
            Return mGetText(ETranslation.GENERAL_AUGUST_SHORT)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_CANCEL.</summary>
    Public Shared ReadOnly Property GENERAL_CANCEL As String
        Get
            Return mGetText(ETranslation.GENERAL_CANCEL)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_CHOOSE.</summary>
    Public Shared ReadOnly Property GENERAL_CHOOSE As String
        Get
            Return mGetText(ETranslation.GENERAL_CHOOSE)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_CODE.</summary>
    Public Shared ReadOnly Property GENERAL_CODE As String
        Get
            Return mGetText(ETranslation.GENERAL_CODE)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_DECEMBER.</summary>
    Public Shared ReadOnly Property GENERAL_DECEMBER As String
        Get
            Return mGetText(ETranslation.GENERAL_DECEMBER)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_DECEMBER_SHORT.</summary>
    Public Shared ReadOnly Property GENERAL_DECEMBER_SHORT As String
        Get
            Return mGetText(ETranslation.GENERAL_DECEMBER_SHORT)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_DESCRIPTION.</summary>
    Public Shared ReadOnly Property GENERAL_DESCRIPTION As String
        Get
            Return mGetText(ETranslation.GENERAL_DESCRIPTION)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_EXIT.</summary>
    Public Shared ReadOnly Property GENERAL_EXIT As String
        Get
            Return mGetText(ETranslation.GENERAL_EXIT)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_FEBRUARY.</summary>
    Public Shared ReadOnly Property GENERAL_FEBRUARY As String
        Get
            Return mGetText(ETranslation.GENERAL_FEBRUARY)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_FEBRUARY_SHORT.</summary>
    Public Shared ReadOnly Property GENERAL_FEBRUARY_SHORT As String
        Get
            Return mGetText(ETranslation.GENERAL_FEBRUARY_SHORT)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_FRIDAY.</summary>
    Public Shared ReadOnly Property GENERAL_FRIDAY As String
        Get
            ' As with the months, the long and short day names are looked up independently. A
            ' culture that has only one of the pair falls back to the neutral text for the other.
            Return mGetText(ETranslation.GENERAL_FRIDAY)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_FRIDAY_SHORT.</summary>
    Public Shared ReadOnly Property GENERAL_FRIDAY_SHORT As String
        Get
            Return mGetText(ETranslation.GENERAL_FRIDAY_SHORT)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_HOTKEY.</summary>
    Public Shared ReadOnly Property GENERAL_HOTKEY As String
        Get
            Return mGetText(ETranslation.GENERAL_HOTKEY)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_JANUARY.</summary>
    Public Shared ReadOnly Property GENERAL_JANUARY As String
        Get
            Return mGetText(ETranslation.GENERAL_JANUARY)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_JANUARY_SHORT.</summary>
    Public Shared ReadOnly Property GENERAL_JANUARY_SHORT As String
        Get
            Return mGetText(ETranslation.GENERAL_JANUARY_SHORT)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_JULY.</summary>
    Public Shared ReadOnly Property GENERAL_JULY As String
        Get
            Return mGetText(ETranslation.GENERAL_JULY)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_JULY_SHORT.</summary>
    Public Shared ReadOnly Property GENERAL_JULY_SHORT As String
        Get
            Return mGetText(ETranslation.GENERAL_JULY_SHORT)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_JUNE.</summary>
    Public Shared ReadOnly Property GENERAL_JUNE As String
        Get
            Return mGetText(ETranslation.GENERAL_JUNE)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_JUNE_SHORT.</summary>
    Public Shared ReadOnly Property GENERAL_JUNE_SHORT As String
        Get
            Return mGetText(ETranslation.GENERAL_JUNE_SHORT)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_MARCH.</summary>
    Public Shared ReadOnly Property GENERAL_MARCH As String
        Get
            Return mGetText(ETranslation.GENERAL_MARCH)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_MARCH_SHORT.</summary>
    Public Shared ReadOnly Property GENERAL_MARCH_SHORT As String
        Get
            Return mGetText(ETranslation.GENERAL_MARCH_SHORT)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_MAY.</summary>
    Public Shared ReadOnly Property GENERAL_MAY As String
        Get
            Return mGetText(ETranslation.GENERAL_MAY)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_MAY_SHORT.</summary>
    Public Shared ReadOnly Property GENERAL_MAY_SHORT As String
        Get
            Return mGetText(ETranslation.GENERAL_MAY_SHORT)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_MONDAY.</summary>
    Public Shared ReadOnly Property GENERAL_MONDAY As String
        Get
            Return mGetText(ETranslation.GENERAL_MONDAY)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_MONDAY_SHORT.</summary>
    Public Shared ReadOnly Property GENERAL_MONDAY_SHORT As String
        Get
            Return mGetText(ETranslation.GENERAL_MONDAY_SHORT)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_NO.</summary>
    Public Shared ReadOnly Property GENERAL_NO As String
        Get
            ' No caching happens at this level. Reading the same property often, for example
            ' inside a paint or list-fill loop, repeats the resource lookup each time.
            Return mGetText(ETranslation.GENERAL_NO)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_NONE.</summary>
    Public Shared ReadOnly Property GENERAL_NONE As String
        Get
            Return mGetText(ETranslation.GENERAL_NONE)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_NOVEMBER.</summary>
    Public Shared ReadOnly Property GENERAL_NOVEMBER As String
        Get
            Return mGetText(ETranslation.GENERAL_NOVEMBER)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_NOVEMBER_SHORT.</summary>
    Public Shared ReadOnly Property GENERAL_NOVEMBER_SHORT As String
        Get
            Return mGetText(ETranslation.GENERAL_NOVEMBER_SHORT)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_OCTOBER.</summary>
    Public Shared ReadOnly Property GENERAL_OCTOBER As String
        Get
            Return mGetText(ETranslation.GENERAL_OCTOBER)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_OCTOBER_SHORT.</summary>
    Public Shared ReadOnly Property GENERAL_OCTOBER_SHORT As String
        Get
            Return mGetText(ETranslation.GENERAL_OCTOBER_SHORT)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_OK.</summary>
    Public Shared ReadOnly Property GENERAL_OK As String
        Get
            Return mGetText(ETranslation.GENERAL_OK)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_SATURDAY.</summary>
    Public Shared ReadOnly Property GENERAL_SATURDAY As String
        Get
            Return mGetText(ETranslation.GENERAL_SATURDAY)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_SATURDAY_SHORT.</summary>
    Public Shared ReadOnly Property GENERAL_SATURDAY_SHORT As String
        Get
            Return mGetText(ETranslation.GENERAL_SATURDAY_SHORT)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_SEPTEMBER.</summary>
    Public Shared ReadOnly Property GENERAL_SEPTEMBER As String
        Get
            Return mGetText(ETranslation.GENERAL_SEPTEMBER)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_SEPTEMBER_SHORT.</summary>
    Public Shared ReadOnly Property GENERAL_SEPTEMBER_SHORT As String
        Get
            Return mGetText(ETranslation.GENERAL_SEPTEMBER_SHORT)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_SUNDAY.</summary>
    Public Shared ReadOnly Property GENERAL_SUNDAY As String
        Get
            Return mGetText(ETranslation.GENERAL_SUNDAY)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_SUNDAY_SHORT.</summary>
    Public Shared ReadOnly Property GENERAL_SUNDAY_SHORT As String
        Get
            Return mGetText(ETranslation.GENERAL_SUNDAY_SHORT)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_THURSDAY.</summary>
    Public Shared ReadOnly Property GENERAL_THURSDAY As String
        Get
            Return mGetText(ETranslation.GENERAL_THURSDAY)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_THURSDAY_SHORT.</summary>
    Public Shared ReadOnly Property GENERAL_THURSDAY_SHORT As String
        Get
            Return mGetText(ETranslation.GENERAL_THURSDAY_SHORT)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_TUESDAY.</summary>
    Public Shared ReadOnly Property GENERAL_TUESDAY As String
        Get
            Return mGetText(ETranslation.GENERAL_TUESDAY)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_TUESDAY_SHORT.</summary>
    Public Shared ReadOnly Property GENERAL_TUESDAY_SHORT As String
        Get
            Return mGetText(ETranslation.GENERAL_TUESDAY_SHORT)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_UNKNOWN.</summary>
    Public Shared ReadOnly Property GENERAL_UNKNOWN As String
        Get
            Return mGetText(ETranslation.GENERAL_UNKNOWN)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_UNKNOWNEXCPETION.</summary>
    Public Shared ReadOnly Property GENERAL_UNKNOWNEXCPETION As String
        Get
            ' The lookup key is the enum member name exactly as spelled here. The resx entry and
            ' the ETranslation member must keep this spelling or the lookup returns Nothing.
            Return mGetText(ETranslation.GENERAL_UNKNOWNEXCPETION)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_WEDNESDAY.</summary>
    Public Shared ReadOnly Property GENERAL_WEDNESDAY As String
        Get
            Return mGetText(ETranslation.GENERAL_WEDNESDAY)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_WEDNESDAY_SHORT.</summary>
    Public Shared ReadOnly Property GENERAL_WEDNESDAY_SHORT As String
        Get
            Return mGetText(ETranslation.GENERAL_WEDNESDAY_SHORT)
        End Get
    End Property

    ''' <summary>Text of ETranslation.GENERAL_YES.</summary>
    Public Shared ReadOnly Property GENERAL_YES As String
        Get
            ' Like all the others, this property is shared and read-only with no setter. The texts
            ' can change only through the resx files or through the UI culture of the reading
            ' thread.
            Return mGetText(ETranslation.GENERAL_YES)
        End Get
    End Property

#End Region

End Class
