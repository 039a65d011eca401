Imports Xunit
Imports TALMEBEX.FoodBenefitsFI.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.VendorManagementProxyService
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.Services.VendorManagement.BusinessObjects

''' <summary>
''' The six translators the module registers when the shell loads it, used through the program's
''' translator service as their callers use them.
''' </summary>
Public Class TranslatorTests

    ''' <summary>
    ''' Fetches the translator service from the root WorkItem's services. The True argument makes
    ''' CompositeUI's Get throw when no such service is registered, so a missing service fails the
    ''' test here rather than as a null later on.
    ''' </summary>
    Private Shared Function TranslatorOf(run As ProgramRun) As IEntityTranslatorService
        Return run.Root.Services.Get(Of IEntityTranslatorService)(True)
    End Function

    ''' <summary>
    ''' Every field in VendorFields gets a distinct non-default value, so a field that translation
    ''' drops, swaps or leaves at its default shows up as a mismatch. isNew and isChanged are flags
    ''' and are not in that list.
    ''' </summary>
    Private Shared Function Vendor() As FIVendorInfo
        Return New FIVendorInfo With {.isNew = False, .isChanged = True, .Vend_ID = Guid.NewGuid(), .FFVendorId = 1299, .StoreName = "Store", .VendorAchIn = True,
            .StreetAddrLine1 = "1 Elm", .StreetAddrLine2 = "Unit 2", .Location = "Mall", .Suite = "3", .PoBox = "PO 4", .City = "Town", .State = "IL",
            .ZipCode = "62701", .ZipPlus4 = "0001", .CountyNm = "County", .PhoneNumber = "2175550100"}
    End Function

    ''' <summary>
    ''' These are the property names compared on both the service side and the business side. The
    ''' array's length is also the exact number of OriginalValues entries expected, so a field added
    ''' to the vendor translator has to be added here too.
    ''' </summary>
    Private Shared ReadOnly VendorFields As String() = {"Vend_ID", "FFVendorId", "StoreName", "VendorAchIn", "StreetAddrLine1", "StreetAddrLine2", "Location",
        "Suite", "PoBox", "City", "State", "ZipCode", "ZipPlus4", "CountyNm", "PhoneNumber"}

    ''' <summary>
    ''' Reads a property by name through reflection, so one name list serves both vendor classes.
    ''' GetProperty returns Nothing for an unknown name, so a misspelt name fails with a
    ''' NullReferenceException rather than a clean assertion.
    ''' </summary>
    Private Shared Function ValueOf(target As Object, name As String) As Object
        Return target.GetType().GetProperty(name).GetValue(target, Nothing)
    End Function

    <Fact>
    Public Sub TheModuleLoadRegistersItsSixTranslatorsWithTheSharedService()
        ' Starting the program loads the module, and loading is what registers the translators.
        ' The Using block closes the main form and deletes the working copy afterwards.
        Using run As New ProgramRun()
            Dim translator As IEntityTranslatorService = TranslatorOf(run)

            ' The first six calls go from service type to business type, one for each translator.
            ' The last two go the other way.
            Assert.IsType(Of cFIVendorInfo)(translator.Translate(Of cFIVendorInfo)(New FIVendorInfo()))
            Assert.IsType(Of cFIParticipantInfo)(translator.Translate(Of cFIParticipantInfo)(New FIParticipantInfo()))
            Assert.IsType(Of cFIDatasetFI)(translator.Translate(Of cFIDatasetFI)(New FIDatasetFI()))
            Assert.IsType(Of cFIDatasetEntity)(translator.Translate(Of cFIDatasetEntity)(New FIDatasetEntity()))
            Assert.IsType(Of cSignatureImage)(translator.Translate(Of cSignatureImage)(New SignatureImage()))
            Assert.IsType(Of cSignatureCaptureDataSetEntity)(translator.Translate(Of cSignatureCaptureDataSetEntity)(New SignatureCaptureDataSetEntity()))
            Assert.IsType(Of FIVendorInfo)(translator.Translate(Of FIVendorInfo)(New cFIVendorInfo()))
            Assert.IsType(Of SignatureCaptureDataSetEntity)(translator.Translate(Of SignatureCaptureDataSetEntity)(New cSignatureCaptureDataSetEntity()))
        End Using
    End Sub

    <Fact>
    Public Sub VendorInfoTranslatesEveryFieldBothWays()
        Using run As New ProgramRun()
            Dim translator As IEntityTranslatorService = TranslatorOf(run)
            Dim service As FIVendorInfo = Vendor()

            ' A round trip: service to business, then business back to service.
            Dim business As cFIVendorInfo = translator.Translate(Of cFIVendorInfo)(service)
            Dim back As FIVendorInfo = translator.Translate(Of FIVendorInfo)(business)

            ' Each field is checked three ways: the business value, the OriginalValues snapshot
            ' taken at translation, and the value after the trip back.
            For Each name As String In VendorFields
                Assert.Equal(ValueOf(service, name), ValueOf(business, name))
                Assert.Equal(ValueOf(service, name), business.OriginalValues(name))
                Assert.Equal(ValueOf(service, name), ValueOf(back, name))
            Next
            ' The snapshot holds these fields and nothing else.
            Assert.Equal(VendorFields.Length, business.OriginalValues.Count)
            ' The source vendor had isNew False, so a True coming back shows the business-side
            ' flag is carried, not the original one.
            business.isNew = True
            Assert.True(translator.Translate(Of FIVendorInfo)(business).isNew)
        End Using
    End Sub

    ''' <summary>
    ''' The FI Detail dialog's source: the vendor management service's FI data set for an FI number,
    ''' translated with its FIs, their vendor rows and participant; an FI without a vendor gives an
    ''' empty vendor list and an unknown number no FI.
    ''' </summary>
    <Fact>
    Public Sub TheFIDatasetTranslatesWithItsFIsVendorsAndParticipantBothWays()
        Using run As New ProgramRun()
            Dim translator As IEntityTranslatorService = TranslatorOf(run)
            Dim vendorManagement As IVendorManagementProxyService = run.Root.Services.Get(Of IVendorManagementProxyService)(True)

            ' The FI set comes from the vendor management service and is translated as its callers
            ' translate it.
            Dim redeemed As cFIDatasetEntity = translator.Translate(Of cFIDatasetEntity)(vendorManagement.GetFI(41021))
            Dim fi As cFIDatasetFI = redeemed.cFIList.Single()
            Assert.Equal("41021", fi.FI_Nr)
            Assert.Equal("41021", fi.OriginalValues("FI_Nr"))
            Assert.Equal({"Fresh Foods Grocery|PO Box 77|62703|False"},
                         fi.cFIVendorInfoList.Select(Function(v) String.Join("|", v.StoreName, v.PoBox, v.ZipCode, v.VendorAchIn)))
            Assert.Equal("Mateo|Garcia|3", String.Join("|", fi.cFIParticipantInfo.FirstName, fi.cFIParticipantInfo.LastName, fi.cFIParticipantInfo.PersonID))
            Assert.Equal(New Guid("b1001000-0000-0000-0000-000000000003"), fi.cFIParticipantInfo.Part_ID)

            ' FI 41004 has no vendor, so its vendor list is empty. An unknown number gives an
            ' empty FI list rather than Nothing.
            Assert.Empty(translator.Translate(Of cFIDatasetEntity)(vendorManagement.GetFI(41004)).cFIList.Single().cFIVendorInfoList)
            Assert.Empty(translator.Translate(Of cFIDatasetEntity)(vendorManagement.GetFI(59999)).cFIList)

            ' Set on the business FI so the trip back can be seen to carry the change flag.
            fi.isChanged = True
            Dim back As FIDatasetFI = translator.Translate(Of FIDatasetEntity)(redeemed).FIList.Single()
            Assert.True(back.isChanged)
            Assert.Equal(fi.ID, back.ID)
            Assert.Equal("Fresh Foods Grocery", back.FIVendorInfoList.Single().StoreName)
            Assert.Equal("Mateo", back.FIParticipantInfo.FirstName)
            Assert.Equal(fi.cFIParticipantInfo.Part_ID, back.FIParticipantInfo.Part_ID)
        End Using
    End Sub

    ''' <summary>
    ''' The server keeps the capture date in UTC; the screen gets it in local time (here five hours
    ''' behind), its date part from the local value, and the value as saved. Unchanged, the saved
    ''' value goes back; changed or cleared, the screen's value does. A new image gets the signed-in
    ''' staff person and the UTC time of the translation as its insert values.
    ''' </summary>
    <Fact>
    Public Sub SignatureImagesConvertTheirDatesBetweenUTCAndLocalTime()
        ' TZ is saved, set and then restored in Finally, so later tests see the original zone.
        ' ClearCachedData makes TimeZoneInfo.Local read TZ again. The assembly-wide
        ' DisableTestParallelization keeps other tests from running while the zone is changed.
        Dim zone As String = Environment.GetEnvironmentVariable("TZ")
        Environment.SetEnvironmentVariable("TZ", "America/New_York")
        TimeZoneInfo.ClearCachedData()
        Try
            Using run As New ProgramRun()
                Dim translator As IEntityTranslatorService = TranslatorOf(run)
                ' 02:00 UTC on 15 December is 21:00 on 14 December in New York (UTC−5 in winter).
                ' That is why the shown date part is 14 December.
                Dim captured As New DateTimeOffset(2026, 12, 15, 2, 0, 0, TimeSpan.Zero)
                Dim inserted As New Date(2026, 12, 15, 2, 5, 0, DateTimeKind.Utc)
                Dim staff As New Guid("60000000-0000-0000-0000-000000000002")
                Dim saved As New SignatureImage With {.ID = Guid.NewGuid(), .BFam_ID = Guid.NewGuid(), .CapturedImage = {1, 2}, .SPP_ID = Guid.NewGuid(), .UserText = "Maria",
                    .NoSignatureReasonCd = "MAIL", .PersonType = "Proxy", .InsertStfpId = staff, .InsertDt = inserted, .CaptureDt = captured}

                Dim shown As cSignatureImage = translator.Translate(Of cSignatureImage)(saved)
                ' DateTimeOffset equality compares instants, so this passes even though the offset
                ' differs. The next line checks that the offset is the local one.
                Assert.Equal(captured, shown.CaptureDt.Value)
                Assert.Equal(TimeZoneInfo.Local.GetUtcOffset(captured.UtcDateTime), shown.CaptureDt.Value.Offset)
                Assert.Equal(TimeSpan.Zero, shown.CaptureDtAsSaved.Value.Offset)
                Assert.Equal(#12/14/2026#, shown.CaptureDtDate.Value)
                ' The insert time of 02:05 UTC is shown as 21:05 on 14 December local time.
                Assert.Equal(inserted.ToLocalTime(), shown.LocalInsertDt)
                Assert.Equal("Maria|MAIL|Proxy", String.Join("|", shown.UserText, shown.NoSignatureReasonCd, shown.PersonType))
                Assert.Equal(saved.SPP_ID, shown.OriginalValues("SPP_ID"))

                ' Marks the image as already saved. The trip back then keeps the saved capture
                ' value, insert staff and insert time.
                shown.isNew = False
                Dim unchanged As SignatureImage = translator.Translate(Of SignatureImage)(shown)
                Assert.Equal(TimeSpan.Zero, unchanged.CaptureDt.Value.Offset)
                Assert.Equal(captured, unchanged.CaptureDt.Value)
                Assert.Equal(staff, unchanged.InsertStfpId)
                Assert.Equal(inserted, unchanged.InsertDt)
                Assert.Equal(saved.CapturedImage, unchanged.CapturedImage)

                ' Three hours later is 05:00 UTC, which is 00:00 local on 15 December. A changed
                ' value goes back as the same instant.
                shown.CaptureDt = captured.AddHours(3).ToLocalTime()
                Assert.Equal(captured.AddHours(3), translator.Translate(Of SignatureImage)(shown).CaptureDt.Value)
                shown.CaptureDt = Nothing
                Assert.False(translator.Translate(Of SignatureImage)(shown).CaptureDt.HasValue)

                ' Taken in UTC before the translation so it can bound the insert time stamped on
                ' the new image.
                Dim before As Date = Date.UtcNow
                ' The image is new and has no insert staff set. It gets the signed-in staff
                ' person's ID, which is not the ID stored on the saved image above.
                Dim added As SignatureImage = translator.Translate(Of SignatureImage)(New cSignatureImage With {.ID = Guid.NewGuid(), .CaptureDt = Date.Now})
                Assert.Equal(New Guid("60000000-0000-0000-0000-000000000001"), added.InsertStfpId)
                Assert.Equal(DateTimeKind.Utc, added.InsertDt.Kind)
                Assert.InRange(added.InsertDt, before, Date.UtcNow)
            End Using
        Finally
            Environment.SetEnvironmentVariable("TZ", zone)
            TimeZoneInfo.ClearCachedData()
        End Try
    End Sub

    <Fact>
    Public Sub TheSignatureCaptureSetCarriesTheSessionAndBothImageListsBothWays()
        Using run As New ProgramRun()
            Dim translator As IEntityTranslatorService = TranslatorOf(run)
            ' kept keeps the class's default isNew; deleted is marked as already saved.
            Dim kept As New cSignatureImage With {.ID = Guid.NewGuid(), .UserText = "kept"}
            Dim deleted As New cSignatureImage With {.ID = Guid.NewGuid(), .UserText = "deleted", .isNew = False}
            Dim business As New cSignatureCaptureDataSetEntity()
            business.cSignatureImageList.Add(kept)
            business.cSignatureImageDeletedList.Add(deleted)

            Dim service As SignatureCaptureDataSetEntity = translator.Translate(Of SignatureCaptureDataSetEntity)(business)
            ' The session ID comes from the login service at translation time. The next check
            ' rules out both sides being Guid.Empty.
            Assert.Equal(run.Root.Services.Get(Of ILoginService)(True).GetSessionID(), service.SessionID)
            Assert.NotEqual(Guid.Empty, service.SessionID)
            Assert.Equal({"kept"}, service.SignatureImageList.Select(Function(i) i.UserText))
            Assert.Equal({"deleted"}, service.SignatureImageDeletedList.Select(Function(i) i.UserText))

            ' This stands in for the messages a save answer brings back, so their trip to the
            ' business side can be checked.
            service.ServiceMessages = {"Saved 1 signature."}
            Dim answer As cSignatureCaptureDataSetEntity = translator.Translate(Of cSignatureCaptureDataSetEntity)(service)
            Assert.Equal({"Saved 1 signature."}, answer.cServiceMessages)
            Assert.Equal({kept.ID}, answer.cSignatureImageList.Select(Function(i) i.ID))
            Assert.Equal({deleted.ID}, answer.cSignatureImageDeletedList.Select(Function(i) i.ID))
        End Using
    End Sub

End Class
