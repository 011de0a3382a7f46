/*
 * Tests the BloodBank app's acceptor and donor flows on a database from blood.sql plus extra rows.
 * The extra rows add members of other blood groups, a pending donor and an O- donor, so the
 * matching lists can be checked both ways. Each test logs in with its own Visitor. It lists
 * matches, updates details and changes the password with the page's anti-forgery token. It then
 * logs out and proves only the new password works.
 */
using Xunit;

namespace WebApps.Tests
{
    public sealed class BloodBankServer : WebAppServer
    {
        // Beside the seeded A+ acceptor and donor: members that an A+ member must not be offered, and an O- donor that an A+ acceptor must be.
        public BloodBankServer() : base("BloodBank", "blood.sql",
            "INSERT INTO Donor (Name, Password, Phone, BloodGrp, Status, Availability) VALUES ('Bilal', 'x', '1', 'B+', 'Approved', 'Yes'), ('Kamran', 'x', '2', 'A+', 'Pending', 'Yes'), ('Omar', 'x', '4', 'O-', 'Approved', 'Yes');\n" +
            "INSERT INTO Acceptor (Name, Password, Phone, BloodGrp, Status) VALUES ('Rabia', 'x', '3', 'B+', 'Approved');\n") { }
    }

    public class BloodBankTests : IClassFixture<BloodBankServer>
    {
        readonly BloodBankServer server;

        public BloodBankTests(BloodBankServer server)
        {
            this.server = server;
        }

        [Fact]
        public void Acceptor_SeesMatchingDonorsEditsDetailsAndChangesPassword()
        {
            var acceptor = server.Visit();
            // The two seeded passwords swapped are refused.
            Assert.Contains("Wrong name or password", acceptor.Post("Home/Index", "name", "acceptor", "password", "donor"));
            // No login yet, so the about page has no greeting.
            Assert.DoesNotContain("Welcome", acceptor.Get("About/About"));
            Assert.Equal("/Acceptor", acceptor.Post("Home/Index", "name", "acceptor", "password", "acceptor"));
            Assert.Contains("Welcome, acceptor", acceptor.Get("About/About"));
            var donors = acceptor.Get("Acceptor/ViewDon");
            Assert.Contains("<td>donor</td><td>A+</td>", donors);
            // The B+ donor and the pending A+ donor must both be missing for an A+ acceptor.
            Assert.DoesNotContain("Bilal", donors);
            Assert.DoesNotContain("Kamran", donors);
            // An O- donor is offered to an A+ acceptor.
            Assert.Contains("<td>Omar</td><td>O-</td>", donors);
            Assert.Equal("/Acceptor/UpdationSuccessful", acceptor.Post("Acceptor/UpdateInfo", "phone", "0333-7654321", "pass", "acceptor"));
            Assert.Contains("0333-7654321", acceptor.Get("Acceptor/DisplayAcceptor"));
            // A password form that the page did not give out changes nothing.
            Assert.NotEqual("/Acceptor/PasswordUpdationSuccessful", acceptor.Post("Acceptor/ConfirmPassword", "newpass", "x"));
            // Token reads the change-password page first; the visitor keeps that page's cookie, so
            // the post carries a matching pair.
            Assert.Equal("/Acceptor/PasswordUpdationSuccessful", acceptor.Post("Acceptor/ConfirmPassword", "__RequestVerificationToken", acceptor.Token("Acceptor/ChangePassword"), "newpass", "s3cret"));
            acceptor.Get("Acceptor/AccepLogout");
            Assert.DoesNotContain("Welcome", acceptor.Get("About/About"));
            // After the change, the old password no longer logs in.
            Assert.Contains("Wrong name or password", acceptor.Post("Home/Index", "name", "acceptor", "password", "acceptor"));
            Assert.Equal("/Acceptor", acceptor.Post("Home/Index", "name", "acceptor", "password", "s3cret"));
        }

        [Fact]
        public void Donor_SeesMatchingAcceptorsEditsDetailsAndChangesPassword()
        {
            var donor = server.Visit();
            Assert.Equal("/Donor", donor.Post("Home/Index", "name", "donor", "password", "donor"));
            var acceptors = donor.Get("Donor/ViewReq");
            Assert.Contains("<td>acceptor</td><td>A+</td>", acceptors);
            // The B+ acceptor is not offered to an A+ donor.
            Assert.DoesNotContain("Rabia", acceptors);
            Assert.Equal("/Donor/UpdationSuccessful", donor.Post("Donor/UpdateInfo", "phone", "0301-1234567", "pass", "donor", "availability", "Weekends"));
            // The updated availability shows on the donor's details page.
            Assert.Contains("<td>Weekends</td>", donor.Get("Donor/DisplayDonor"));
            Assert.Equal("/Donor/PasswordUpdationSuccessful", donor.Post("Donor/ConfirmPassword", "__RequestVerificationToken", donor.Token("Donor/ChangePassword"), "newpass", "n3w"));
            donor.Get("Donor/DonLogout");
            // The donor's new password logs in after logout.
            Assert.Equal("/Donor", donor.Post("Home/Index", "name", "donor", "password", "n3w"));
        }
    }
}
