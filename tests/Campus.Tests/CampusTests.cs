/*
 * End-to-end tests of the campus web app, each made through a Visitor that CampusServer hands out
 * over HTTP. Admin() signs a fresh visitor in with the anti-forgery token scraped from the login
 * page, and the tests then cover the login redirect, jqGrid add, edit and delete on each table,
 * timetable entry with clash checks, makeup lectures, the PDF week sheet and the daily progress
 * page. xUnit builds the class fixture once and gives the same server to every test, so rows
 * written by one test remain in the database the others see.
 */
using System;
using System.Linq;
using System.Text.RegularExpressions;
using WebApps.Tests;
using Xunit;

namespace Campus.Tests
{
    /// <summary>The built campus app, served from a temporary copy on a fresh database.</summary>
    public sealed class CampusServer : WebAppServer
    {
        public CampusServer() : base("Campus", "campus.sql", extra: "Scripts", ready: "Account/Login") { }
    }

    public class CampusTests : IClassFixture<CampusServer>
    {
        readonly CampusServer server;

        public CampusTests(CampusServer server)
        {
            this.server = server;
        }

        /// <summary>
        /// A successful login is asserted by Post answering "/", while a failed one answers with
        /// the login page's error text, as the account test shows.
        /// </summary>
        Visitor Admin()
        {
            var admin = server.Visit();
            Assert.Equal("/", admin.Post("Account/Login", "__RequestVerificationToken", admin.Token("Account/Login"), "UserName", "admin", "Password", "admin"));
            return admin;
        }

        [Fact]
        public void Account_OnlyTheAdminWithTheRightPasswordGetsIn()
        {
            var visitor = server.Visit();
            // An anonymous visitor asking for an admin page is redirected, so the check reads the
            // Location header and not the page body.
            Assert.Contains("/Account/Login", visitor.Response("Admin/Index").Headers.Location.OriginalString);
            var token = visitor.Token("Account/Login");
            Assert.Contains("The user name or password is wrong.", visitor.Post("Account/Login", "__RequestVerificationToken", token, "UserName", "admin", "Password", "nimda"));
            // After the failed login the visitor is still anonymous, so the grid data action
            // redirects to login as well.
            Assert.Contains("/Account/Login", visitor.Response("Teacher/getTeachers").Headers.Location.OriginalString);
            Assert.Contains("Set up the campus", Admin().Get("Admin/Index"));
        }

        // Each grid page's table through jqGrid's oper=add|edit|del protocol, listed by its get action.
        [Theory]
        [InlineData("Teacher", "getTeachers", "addAll", "T_Name", "Dr Amina Tariq")]
        [InlineData("Course", "getCourses", "addAllCourse", "C_Title", "Data Structures")]
        [InlineData("Degree", "getDegrees", "addAllDegree", "D_Name", "BS Software")]
        [InlineData("Batch", "getBatches", "addAllBatch", "B_Name", "Fall 2025")]
        [InlineData("Room", "getRooms", "addAllRoom", "RoomNo", "204")]
        [InlineData("Section", "getSections", "addAllSect", "Section_Name", "Blue")]
        [InlineData("Shift", "getShifts", "addAllShft", "S_Name", "Evening")]
        public void Grid_AddsEditsAndDeletesARow(string controller, string get, string edit, string field, string value)
        {
            var admin = Admin();
            // Substring(3) drops the "get" prefix, so "getTeachers" opens Admin/Teachers, the grid
            // page that must name the field.
            Assert.Contains(field, admin.Get("Admin/" + get.Substring(3)));
            // "_empty" is the id jqGrid sends for a row that is not saved yet; each grid action
            // answers the text "true".
            Assert.Equal("true", admin.Post($"{controller}/{edit}", "oper", "add", "id", "_empty", field, value));
            // Finds the new row's id in the listing JSON: [^}]* keeps the match inside one row
            // object, and the optional quotes let numeric values like RoomNo 204 match. For
            // {"id":5,...,"T_Name":"Dr Amina Tariq"} the group gives "5"; with no match the id is
            // an empty string.
            var id = Regex.Match(admin.Get($"{controller}/{get}"), $"\"id\":(\\d+),[^}}]*\"{field}\":\"?{value}\"?").Groups[1].Value;
            // The edit appends "1", so "Fall 2025" becomes "Fall 20251" and the next listing
            // proves the change was saved.
            Assert.Equal("true", admin.Post($"{controller}/{edit}", "oper", "edit", "id", id, field, value + "1"));
            Assert.Contains(value + "1", admin.Get($"{controller}/{get}"));
            Assert.Equal("true", admin.Post($"{controller}/{edit}", "oper", "del", "id", id));
            // The trailing comma keeps a deleted id 5 from being confused with a remaining id 50.
            Assert.DoesNotContain($"\"id\":{id},", admin.Get($"{controller}/{get}"));
        }

        [Fact]
        public void Admin_AddsLecturesRefusesAClashAndPrintsTheWeek()
        {
            var admin = Admin();
            var token = admin.Token("Admin/CreateTimeTable");
            // Every lecture goes to the Morning / Fall 2024 / BSCS / A section and the Calculus
            // subject; the extra pairs are appended after the fixed fields.
            string[] Lecture(string teacher, string room, string time, string day, params string[] more) => new[] { "__RequestVerificationToken", token,
                "Shift", "Morning", "Batch", "Fall 2024", "Degree", "BSCS", "Section", "A", "Subject", "Calculus", "Teacher", teacher, "RoomNo", room, "Time", time, "Days", day }
                .Concat(more).ToArray();
            Assert.Equal("Record Successfully added", admin.Post("Admin/AddLecture", Lecture("Mr Bilal", "12", "08:00", "Monday", "SelectedDate", "")));
            // Posting the same teacher, room, time and day again clashes on both teacher and room,
            // and both messages come back in one answer; the double space in the room message
            // matches the app's text exactly.
            var clash = admin.Post("Admin/AddLecture", Lecture("Mr Bilal", "12", "08:00", "Monday", "SelectedDate", ""));
            Assert.Contains("Mr Bilal is not available at 08:00.", clash);
            Assert.Contains("This Room  is not available at 08:00.", clash);
            // Two days ahead, the day name comes from DayOfWeek (for example a Monday gives
            // Wednesday), and room 14 at 11:00 avoids the lecture already booked.
            var date = DateTime.Today.AddDays(2);
            Assert.Equal("Record Successfully added", admin.Post("Admin/AddMakeupLecture",
                Lecture("Mr Bilal", "14", "11:00", date.DayOfWeek.ToString(), "SelectedDate", date.ToString("yyyy-MM-dd"), "Makeup", "1")));
            // SecFalldegree joins shift, batch, degree and section with slashes, with the space in
            // "Fall 2024" encoded as %20.
            var week = admin.Get("Admin/TimeForClass?SecFalldegree=Morning/Fall%202024/BSCS/A");
            Assert.Contains("\"Time\":\"08:00\"", week);
            Assert.Contains("\"Date\":\"" + date.ToString("yyyy-MM-dd") + "\"", week);
            Assert.Contains("<td>11:00</td>", admin.Get("Admin/ShowMakeup"));
            var pdf = admin.Response("Admin/PrintCustomers?degree=Morning/Fall%202024/BSCS/A");
            Assert.Equal("application/pdf", pdf.Content.Headers.ContentType.MediaType);
            // Every PDF file starts with the "%PDF" header, so the body is checked as well as the
            // content type.
            Assert.StartsWith("%PDF", pdf.Content.ReadAsStringAsync().Result);
        }

        [Fact]
        public void Attendance_ShowsTheDailyProgressPage()
        {
            // Runs without logging in, so the page is reachable anonymously.
            Assert.Contains("<h2>Daily progress</h2>", server.Visit().Get("Attendance/DailyProgress"));
        }
    }
}
