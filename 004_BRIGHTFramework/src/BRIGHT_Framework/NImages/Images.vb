' Loads bitmaps embedded in this assembly by looking up a resource file name for an EImages value.
' The shared constructor fills a dictionary from enum value to file name once, before any shared
' member is first used. mGet reads that dictionary, adds the assembly's namespace prefix and reads
' the resource into a new Bitmap. Nothing writes the dictionary after setup.
Namespace BRIGHT_Framework.NImages
  Public Class Images

#Region "Enumerations"
    ''' <summary>
    ''' Members take implicit values from 0 in order, so NOTSET is 0 and is what an unassigned
    ''' EImages holds. Inserting a member shifts the numbers of all later ones. Each new member
    ''' other than NOTSET needs a mapping in mInitImages, or mGet throws.
    ''' </summary>
    Public Enum EImages
      '=====================
      NOTSET
      '=====================
      LOGOBRIGHT
      '=====================
      ADD
      ANIMAL
      ARROWDOWN_SIMPLE
      ARROWENTER_SIMPLE
      ARROWLEFT
      ARROWLEFT_SIMPLE
      ARROWRIGHT
      ARROWRIGHT_SIMPLE
      ARROWUP_SIMPLE
      BARCODE
      CLIENT
      CHECK
      CONNECTION
      CROSS
      DATABASE
      DIAGNOSTIC
      DIRECTION_DOWN
      DIRECTION_UP
      DISK
      DOOR
      DOOR_WHITE
      EDIT
      FILE
      FISNISH
      FOLDER
      HOME_WHITE
      INFORMATION
      KEYBOARD
      KEYBOARDBACKSPACE
      KEYBOARDENTER
      KEYBOARDSHIFT
      LABEL
      LANGUAGE
      LICENSE
      LINE
      LIST
      LOCK
      MONITOR
      PASSPORT
      PRINTER
      RELATIONS
      REMOTE
      SCALE
      SERVER
      SETTINGS
      SETTINGS_WHITE
      SHIELDCONFIRMATION
      SHIELDFAILED
      SHIELDINFORMATION
      SHIELDOK
      SHIELDWARNING
      SPEAKER
      START
      SUPPORT
      SYNCHRONIZE
      TRASH
      UPDATE
      '=====================
      GRAPHIC_MARK_ANCHOR
      ANIMATION_SYNCHRONIZING_32
      ICON_GREEN_16
      ICON_RED_16
    End Enum
#End Region

#Region "Fields"
    Private Shared _imagePath As IDictionary(Of EImages, String)
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Runs once before the first access to a shared member, so mGet never sees an empty
    ''' dictionary.
    ''' </summary>
    Shared Sub New()
      Call mInitImages()
    End Sub
#End Region

#Region "mGet"
    Public Shared Function mGet(ByVal iImage As EImages) As Bitmap
      Dim result As Bitmap = Nothing

      ' NOTSET has no mapping, so it is handled here and returns Nothing instead of reaching the
      ' dictionary lookup.
      If iImage <> EImages.NOTSET Then

        ' Item throws KeyNotFoundException for a value with no mapping, such as an integer cast to
        ' EImages outside the declared members.
        Dim _resoure As String = _imagePath.Item(iImage)
        ' Manifest resource names are the root namespace plus the file name; for example,
        ' ICON_GREEN_16 gives BRIGHT_Framework.IconGreen16.png. The lookup is case-sensitive and
        ' returns Nothing when no such resource is embedded.
        Dim _imageStream As IO.Stream = GetType(Images).Assembly.GetManifestResourceStream(String.Format("BRIGHT_Framework.{0}", _resoure))
        If Not _imageStream Is Nothing Then
          ' Each call builds a new Bitmap that the caller owns and should dispose. The stream is
          ' left open because a Bitmap made from a stream needs that stream for the bitmap's
          ' lifetime.
          result = New Bitmap(_imageStream)
        End If

      End If

      Return result

    End Function
#End Region

#Region "Init"
    Private Shared Sub mInitImages()

      ' Dictionary.Add throws ArgumentException on a repeated key. A value mapped twice therefore
      ' fails inside the shared constructor, which then surfaces as a TypeInitializationException
      ' on any use of the class.
      Images._imagePath = New Dictionary(Of EImages, String)

      Images._imagePath.Add(EImages.LOGOBRIGHT, "LogoBright.png")
      '===================================================================================
      Images._imagePath.Add(EImages.ADD, "IconAdd.png")
      Images._imagePath.Add(EImages.ANIMAL, "IconAnimal.png")
      Images._imagePath.Add(EImages.ARROWDOWN_SIMPLE, "IconArrowDownSimple.png")
      Images._imagePath.Add(EImages.ARROWENTER_SIMPLE, "IconArrowEnterSimple.png")
      Images._imagePath.Add(EImages.ARROWLEFT, "IconArrowLeft.png")
      Images._imagePath.Add(EImages.ARROWLEFT_SIMPLE, "IconArrowLeftSimple.png")
      Images._imagePath.Add(EImages.ARROWRIGHT, "IconArrowRight.png")
      Images._imagePath.Add(EImages.ARROWRIGHT_SIMPLE, "IconArrowRightSimple.png")
      Images._imagePath.Add(EImages.ARROWUP_SIMPLE, "IconArrowUpSimple.png")
      Images._imagePath.Add(EImages.BARCODE, "IconBarcode.png")
      Images._imagePath.Add(EImages.CLIENT, "IconClient.png")
      Images._imagePath.Add(EImages.CHECK, "IconCheck.png")
      Images._imagePath.Add(EImages.CONNECTION, "IconConnection.png")
      Images._imagePath.Add(EImages.CROSS, "IconCross.png")
      Images._imagePath.Add(EImages.DATABASE, "IconDatabase.png")
      Images._imagePath.Add(EImages.DIAGNOSTIC, "IconDiagnostic.png")
      Images._imagePath.Add(EImages.DIRECTION_DOWN, "IconDirectionDown.png")
      Images._imagePath.Add(EImages.DIRECTION_UP, "IconDirectionUp.png")
      Images._imagePath.Add(EImages.DISK, "IconDisk.png")
      Images._imagePath.Add(EImages.DOOR, "IconDoor.png")
      Images._imagePath.Add(EImages.DOOR_WHITE, "IconDoorWhite.png")
      Images._imagePath.Add(EImages.EDIT, "IconEdit.png")
      Images._imagePath.Add(EImages.FILE, "IconFile.png")
      ' The member FISNISH maps to IconFinish.png, so the file name does not match the member's
      ' spelling.
      Images._imagePath.Add(EImages.FISNISH, "IconFinish.png")
      Images._imagePath.Add(EImages.FOLDER, "IconFolder.png")
      Images._imagePath.Add(EImages.HOME_WHITE, "IconHomeWhite.png")
      Images._imagePath.Add(EImages.INFORMATION, "IconInformation.png")
      Images._imagePath.Add(EImages.KEYBOARD, "IconKeyboard.png")
      Images._imagePath.Add(EImages.KEYBOARDBACKSPACE, "IconKeyboardBackspace.png")
      Images._imagePath.Add(EImages.KEYBOARDENTER, "IconKeyboardEnter.png")
      Images._imagePath.Add(EImages.KEYBOARDSHIFT, "IconKeyboardShift.png")
      Images._imagePath.Add(EImages.LABEL, "IconLabel.png")
      Images._imagePath.Add(EImages.LANGUAGE, "IconLanguage.png")
      Images._imagePath.Add(EImages.LICENSE, "IconLicense.png")
      Images._imagePath.Add(EImages.LINE, "IconLine.png")
      Images._imagePath.Add(EImages.LIST, "IconList.png")
      Images._imagePath.Add(EImages.LOCK, "IconLock.png")
      Images._imagePath.Add(EImages.MONITOR, "IconMonitor.png")
      Images._imagePath.Add(EImages.PASSPORT, "IconPassport.png")
      Images._imagePath.Add(EImages.PRINTER, "IconPrinter.png")
      Images._imagePath.Add(EImages.RELATIONS, "IconRelations.png")
      Images._imagePath.Add(EImages.REMOTE, "IconRemote.png")
      Images._imagePath.Add(EImages.SCALE, "IconScale.png")
      Images._imagePath.Add(EImages.SERVER, "IconServer.png")
      Images._imagePath.Add(EImages.SETTINGS, "IconSettings.png")
      Images._imagePath.Add(EImages.SETTINGS_WHITE, "IconSettingsWhite.png")
      Images._imagePath.Add(EImages.SHIELDCONFIRMATION, "IconShieldConfirmation.png")
      Images._imagePath.Add(EImages.SHIELDFAILED, "IconShieldFailed.png")
      Images._imagePath.Add(EImages.SHIELDINFORMATION, "IconShieldInformation.png")
      Images._imagePath.Add(EImages.SHIELDOK, "IconShieldOk.png")
      Images._imagePath.Add(EImages.SHIELDWARNING, "IconShieldWarning.png")
      Images._imagePath.Add(EImages.SPEAKER, "IconSpeaker.png")
      Images._imagePath.Add(EImages.START, "IconStart.png")
      Images._imagePath.Add(EImages.SUPPORT, "IconSupport.png")
      Images._imagePath.Add(EImages.SYNCHRONIZE, "IconSynchronize.png")
      Images._imagePath.Add(EImages.TRASH, "IconTrash.png")
      Images._imagePath.Add(EImages.UPDATE, "IconUpdate.png")
      ' These last four file names lack the Icon prefix the others share. The value stored is the
      ' exact embedded file name, whatever its pattern.
      Images._imagePath.Add(EImages.GRAPHIC_MARK_ANCHOR, "GraphicMarkAnchor.png")
      Images._imagePath.Add(EImages.ANIMATION_SYNCHRONIZING_32, "AnimationSynchronizing32.png")
      Images._imagePath.Add(EImages.ICON_GREEN_16, "IconGreen16.png")
      Images._imagePath.Add(EImages.ICON_RED_16, "IconRed16.png")

    End Sub
#End Region

  End Class
End Namespace
