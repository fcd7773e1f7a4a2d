' Watches an external scan source on a background thread while one pallet is tipped into a
' packrun. StartPolling records the pallet number and saves status 9 and the packrun through the
' Pallet property, which reopens the record lazily, then starts PollPackScans. StopPolling clears
' the loop flag and saves status 4. Each pass reads unprocessed scans, flags each one processed,
' and marks scanned packs that belong to the pallet as tipped with a net weight, raising
' ExternalPackScan on success and ExternalPackScanError otherwise. The fields _stopPolling,
' _pollThread and _palletNumber link the public calls to the worker thread.
Imports DorleZa.RegistryWrappers
Imports Torvovia.Interfaces

Public Class ExternalPackScanWorker

  Private _stopPolling As Boolean
  Private _pollThread As Threading.Thread

  Dim _sysArgs As ISystemArguments

  Private _useAlternateConnection As Boolean
  Private _alternateConnectionString As String

  Public Sub New(sysargs As ISystemArguments)
    _sysArgs = sysargs
    ' A new worker reports IsWorking as False until StartPolling clears this flag.
    _stopPolling = True

    Dim appReg As AppRegistryWraper = Registry.AppReg(sysargs)
    ' Both settings are read once here, so a changed registry value only affects workers created
    ' afterwards.
    _useAlternateConnection = appReg.UseAlternateConnectionForScanTipping
    _alternateConnectionString = appReg.AlternateScanTippingConnection
    appReg = Nothing
  End Sub

  Private _palletNumber As String
  Public ReadOnly Property PalletNumber As String
    Get
      Return _palletNumber
    End Get
  End Property

  ' Pallet
  Private _pallet As Pallet
  Public ReadOnly Property Pallet As Pallet
    Get
      If _pallet Is Nothing Then
        _pallet = New Pallet(_sysArgs)
        _pallet.AddNew()
      End If

      ' The cached record is reopened whenever the pallet number has changed, so the first access
      ' after StartPolling loads the new pallet. A failed open throws ApplicationException instead
      ' of returning a result.
      If _pallet.LookupField <> _palletNumber Then
        Dim result As IMethodResult = _pallet.OpenRecordByPalletNumber(_palletNumber)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
          Throw New ApplicationException("Unable to open pallet record: " & result.ErrorMessage)
        End If
        result = Nothing
      End If


      Return _pallet
    End Get
  End Property

  Private Sub SetPalletStatus(palletStatusId As Integer)
    With Pallet
      .PalletStatusId = palletStatusId
      .SaveRecord()
    End With
  End Sub

  Private Sub SetTippedPackrun(packrunId As Integer)
    With Pallet
      .TippedPackrunId = packrunId
      .SaveRecord()
    End With
  End Sub

  Public Sub StartPolling(palletNumber As String, packrunId As Integer)

    _palletNumber = palletNumber
    SetPalletStatus(9)
    SetTippedPackrun(packrunId)

    ' _pollThread is set before the flag is cleared so the loop can check thread identity. A
    ' second StartPolling replaces _pollThread, and the older thread leaves its loop once it
    ' finishes its current pass.
    Dim thread As New Threading.Thread(AddressOf PollPackScans)
    _pollThread = thread
    _stopPolling = False
    thread.Start(palletNumber)
  End Sub

  Public Sub StopPolling()
    _stopPolling = True

    SetPalletStatus(4)

  End Sub

  Private Sub PollPackScans(palletNumber As String)
    Dim pallet = New Pallet(_sysArgs)
    Dim result As IMethodResult
    Dim pack = New Pack(_sysArgs)
    ' The pallet's packs are read once, so scans are matched only against packs that were on the
    ' pallet when polling started.
    pallet.OpenRecordByPalletNumber(palletNumber)
    Dim packs = pallet.Packs

    Do While Not _stopPolling AndAlso Threading.Thread.CurrentThread Is _pollThread
      'Get all unprocessed scan externalpackscan records from the Datalink.Externalpackscan table
      Dim unprocessedScans As IEnumerable(Of ExternalPackScan)
      If _useAlternateConnection Then
        unprocessedScans = (New ExternalPackScan(_sysArgs)).GetUnprocessedExternalPackScans(_alternateConnectionString)
      Else
        unprocessedScans = (New ExternalPackScan(_sysArgs)).GetUnprocessedExternalPackScans()
      End If

      For Each scannedPack In unprocessedScans
        'flag Datalink record as Processed
        If _useAlternateConnection Then
          ' Each scan is flagged processed before its pack is checked, so a scan that then raises
          ' an error is not read again. A scan whose flag fails is skipped and stays unprocessed
          ' for the next pass.
          Try
            scannedPack.SetProcessed(_alternateConnectionString)
          Catch ex As Exception
            RaiseEvent ExternalPackScanError(scannedPack.PackNumber, "Unable to flag scan as processed: " & ex.Message, Now)
            Continue For
          End Try
        Else
          With scannedPack
            .Processed = True
            result = .SaveRecord()
          End With
          If result.Result <> IMethodResult.MethodResultStatus.Success Then
            RaiseEvent ExternalPackScanError(scannedPack.PackNumber, "Unable to flag scan as processed: " & result.ErrorMessage, Now)
            Continue For
          End If
        End If

        'if pack is assigned to current pallet
        Dim packOnPallet = packs.Where(Function(p) p.LookupField = scannedPack.PackNumber)
        If packOnPallet Is Nothing OrElse packOnPallet.Count = 0 Then
          If pack.OpenRecordByPackNumber(scannedPack.PackNumber).Result <> IMethodResult.MethodResultStatus.Success Then
            RaiseEvent ExternalPackScanError(scannedPack.PackNumber, "Unable to find pack record", Now)
          ElseIf pack.PalletId = -1 Then
            RaiseEvent ExternalPackScanError(scannedPack.PackNumber, "Pack is not palletised", Now)
          ElseIf pack.PackStatusId = PackStatus.PackStatusIndex.Tipped Then
            RaiseEvent ExternalPackScanError(scannedPack.PackNumber, "Pack has already been tipped on Pallet " & pack.Pallet.LookupField, Now)
          Else
            RaiseEvent ExternalPackScanError(scannedPack.PackNumber, "Pack does not belong to Pallet " & palletNumber & ". It belongs to pallet " & pack.Pallet.LookupField, Now)
          End If
        Else
          Dim palletPack = packOnPallet.FirstOrDefault()
          ' ensure we have the current timeStamp
          If Not palletPack.IsTimeStampCurrent Then
            palletPack.OpenRecord(palletPack.ID)
          End If
          If palletPack.PackStatusId = PackStatus.PackStatusIndex.Tipped Then
            RaiseEvent ExternalPackScanError(palletPack.LookupField, "Pack has already been tipped", Now)
          Else
            palletPack.PackStatusId = PackStatus.PackStatusIndex.Tipped
            ' The stored weight is the scanned gross less the tare of the product's handling unit:
            ' a 12.5 scan with a 0.5 tare gives 12.0.
            palletPack.Weight = scannedPack.Weight - palletPack.Product.HandlingUnit.TareWeight
            palletPack.PayrollExported = False
            result = palletPack.SaveRecord

            If result.Result <> IMethodResult.MethodResultStatus.Success Then
              RaiseEvent ExternalPackScanError(palletPack.LookupField, "Unable to update status and weight for Pack " & palletPack.LookupField & ": " & result.ErrorMessage, Now)
            Else
              palletPack = Nothing
              RaiseEvent ExternalPackScan(scannedPack.PackNumber, scannedPack.Weight)
            End If
          End If
        End If
      Next

      ' Sleeps 100 ms between passes; a stop request is seen only at the start of the next pass.
      Threading.Thread.Sleep(100)
    Loop
  End Sub

  Public Event ExternalPackScanError(packNumber As String, message As String, dateTime As DateTime)
  Public Event ExternalPackScan(packNumber As String, weight As Decimal)

  ''' <summary>
  ''' True from StartPolling until StopPolling.
  ''' </summary>
  Public Function IsWorking() As Boolean
    Return Not _stopPolling
  End Function
End Class
