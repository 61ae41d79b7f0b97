''' <summary>
''' Checks that InWords spells amounts in lakh and crore with paise, a singular rupee and "Zero",
''' and that CheckPermission passes the Admin group.
''' </summary>
<TestFixture>
Public Class MainTests
    <Test>
    Public Sub InWordsSpellsRupeesAndPaise()
        Assert.That(InWords(1234567.5), [Is].EqualTo("Twelve Lakh ThirtyFour Thousand Five Hundred SixtySeven Rupees  And Fifty Paise  Only"))
        Assert.That(InWords(10000000), [Is].EqualTo("One Crore  Rupees  Only"))
        Assert.That(InWords(1), [Is].EqualTo("One Rupee  Only"))
        Assert.That(InWords(0), [Is].EqualTo("Zero"))
    End Sub

    <Test>
    Public Sub CheckPermissionLetsAdminGroupPassInAnyCase()
        UserGroup = "Admin"
        Assert.That(CheckPermission("Sales", PermissionAction.Delete), [Is].True)
    End Sub
End Class
