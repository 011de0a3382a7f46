/*
 * Serves the campus timetable pages, adds, updates and deletes TimeTable rows from posted form
 * fields, and returns lecture or section lists as JSON or as a PDF. Adds and updates pass through
 * Generate, which runs the teacher and room clash queries. Generate leaves its message in the
 * shared ErrorMessage field, and the caller returns that field to the client. SetViewBag loads the
 * dropdown lists that several pages need. Class filters arrive as one slash-separated string, and
 * each reader splits it by position.
 */
using MYproject.Models;
using ReportManagement;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Web.Mvc;

namespace MYproject.Controllers
{
    public class AdminController : PdfViewController
    {
        /// <summary>
        /// Written by Generate and returned by the add and update actions when a clash is found; it
        /// lives as long as this controller instance.
        /// </summary>
        private string ErrorMessage;
        /// <summary>
        /// One context is shared by every action and check in this controller, and SetViewBag's
        /// deferred queries run on it when the view enumerates them.
        /// </summary>
        private CampusDBEntities1 db = new CampusDBEntities1();

        [Authorize(Roles = "admin")]
        public ActionResult Index()
        {
            return View();
        }

        //---     ---     ---     ---     ---     ---     ---     ---
        //lecture setup
        //---     ---     ---     ---     ---     ---     ---     ---

        [Authorize(Roles = "admin")]
        public ActionResult Teachers()
        {
            return View();
        }

        public ActionResult Shifts()
        {
            return View();
        }

        public ActionResult Sections()
        {
            return View();
        }

        public ActionResult Rooms()
        {
            return View();
        }

        public ActionResult Degrees()
        {
            return View();
        }

        public ActionResult Courses()
        {
            return View();
        }

        public ActionResult Batches()
        {
            return View();
        }

        [Authorize(Roles = "admin")]
        public ActionResult AddMakeup()
        {
            SetViewBag();
            return View();
        }
        /// <summary>
        /// Lists only timetable rows whose Makeup is 1, using a context separate from the shared
        /// field; the query reaches the view unexecuted.
        /// </summary>
        [Authorize(Roles = "admin")]
        public ActionResult ShowMakeup()
        {
            CampusDBEntities1 _db = new CampusDBEntities1();
            TimeTable obj = new TimeTable();

            IQueryable<TimeTable> QueryResult = _db.TimeTables.Where(x => x.Makeup.Equals(1));
            return View(QueryResult);
        }

        //---     ---     ---     ---     ---     ---     ---     ---
        //Caculations
        public ActionResult ShowTimeTable()
        {
            SetViewBag();
            return View();
        }

        //---     ---     ---     ---     ---     ---     ---     ---
        private void SetViewBag()
        {
            var teachers = db.TimeTables.Select(x => x);
            // Each list holds plain name strings, so a dropdown's value and text are the same;
            // batch, degree, teacher, course title and room number each get their own ViewBag
            // entry.
            var batchy = from d in db.Batches
                         select d.B_Name;
            ViewBag.batch = new SelectList(batchy);

            var Degreey = from d in db.Degrees
                          select d.D_Name;
            ViewBag.degree = new SelectList(Degreey);

            var Teacher = from s in db.Teachers
                          select s.T_Name;
            ViewBag.teacher = new SelectList(Teacher);

            var Course = from d in db.Courses
                         select d.C_Title;
            ViewBag.Subject = new SelectList(Course);
            var rooms = from d in db.Rooms
                        select d.RoomNo;
            ViewBag.rooms = new SelectList(rooms);
        }

        /// <summary>
        /// Deletes the row whose key is the posted Id and answers with a plain status string;
        /// int.Parse throws on a missing or non-numeric Id, and an unknown Id yields the failure
        /// message without touching the database.
        /// </summary>
        [Authorize(Roles = "admin")]
        [ValidateAntiForgeryToken]
        [HttpPost]
        public string delLecture()
        {
            string id = Request["Id"];
            string fall = Request["fall"];
            int jj = int.Parse(id);
            TimeTable lec = db.TimeTables.Find(jj);

            if (lec == null)
            {
                return "Record Not Delete Please try again";
            }
            db.TimeTables.Remove(lec);
            db.SaveChanges();
            return "Record Successfully Delete";
        }

        /// <summary>
        /// Follows the same flow as AddLecture but for makeup lectures: SelectedDate is also
        /// required, and Makeup is read from the form with int.Parse, so a non-numeric value
        /// throws.
        /// </summary>
        [ValidateAntiForgeryToken]
        [HttpPost]
        public string AddMakeupLecture()
        {
            string Degree = Request["Degree"];
            string Batch = Request["Batch"];
            string Shift = Request["Shift"];
            string Section = Request["Section"];
            string Days = Request["Days"];
            string Time = Request["Time"];
            string Teacher = Request["Teacher"];
            string Subject = Request["Subject"];
            string RoomNo = Request["RoomNo"];
            string date = Request["SelectedDate"];



            // Only these six fields are checked for the empty string, so Degree, Batch, Shift and
            // Section may be blank; a field absent from the request gives null, which also passes.
            if (Request["Days"] != "" && Request["Time"] != "" && Request["RoomNo"] != "" && Request["Teacher"] != "" && Request["Subject"] != "" && Request["SelectedDate"] != "")
            {
                TimeTable obj = new TimeTable();
                obj.Shift = Shift;
                obj.Teacher = Teacher;
                obj.Section = Section;
                obj.Course = Subject;
                obj.RoomNo = RoomNo;
                obj.Batch = Batch;
                obj.Degree = Degree;
                obj.Time = Time;
                obj.Day = Days;
                obj.Date = date;
                obj.Makeup = int.Parse(Request["Makeup"]);
                // The row is saved only when model state is valid and Generate finds no teacher or
                // room clash; && skips Generate when model state is invalid, and ErrorMessage then
                // holds whatever it held before.
                if (ModelState.IsValid && Generate(obj))
                {
                    db.TimeTables.Add(obj);
                    db.SaveChanges();
                    return "Record Successfully added";
                }
                else
                    return ErrorMessage;
            }
            else
                return "(*) Please Fill All the Field";
        }

        /// <summary>
        /// Inserts a regular lecture after the same clash checks; obj.id stays 0, so Generate runs
        /// the insert branch of both checks.
        /// </summary>
        [ValidateAntiForgeryToken]
        [HttpPost]
        public string AddLecture()
        {
            string Degree = Request["Degree"];
            string Batch = Request["Batch"];
            string Shift = Request["Shift"];
            string Section = Request["Section"];
            string Days = Request["Days"];
            string Time = Request["Time"];
            string Teacher = Request["Teacher"];
            string Subject = Request["Subject"];
            string RoomNo = Request["RoomNo"];
            string date = Request["SelectedDate"];

            if (Request["Days"] != "" && Request["Time"] != "" && Request["RoomNo"] != "" && Request["Teacher"] != "" && Request["Subject"] != "")
            {
                TimeTable obj = new TimeTable();
                obj.Shift = Shift;
                obj.Teacher = Teacher;
                obj.Section = Section;
                obj.Course = Subject;
                obj.RoomNo = RoomNo;
                obj.Batch = Batch;
                obj.Degree = Degree;
                obj.Time = Time;
                obj.Day = Days;
                // An empty date, or one already "a", is stored as "a", the value TimeForClass
                // treats as undated and always includes.
                if (date.Equals("") || date.Equals("a"))
                {
                    obj.Date = "a";
                }
                else
                {
                    obj.Date = date;
                }
                if (ModelState.IsValid && Generate(obj))
                {
                    db.TimeTables.Add(obj);
                    db.SaveChanges();
                    return "Record Successfully added";
                }
                else
                    return ErrorMessage;
            }
            else
                return "(*) Please Fill All the Field";
        }

        //---     ---     ---     ---     ---     ---     ---     ---
        public ActionResult viewTimeForClass()
        {
            SetViewBag();
            return View();
        }

        //---     ---     ---     ---     ---     ---     ---     ---
        public ActionResult CreateTimeTable()
        {
            SetViewBag();
            return View();
        }

        //---     ---     ---     ---     ---     ---     ---     ---
        //Algorithmns
        //---     ---     ---     ---     ---     ---     ---     ---
        public bool Check_for_Batch(string batch, string time, string day, string fall, string section)
        {
            TimeTable obj = new TimeTable();
            // Returns true as soon as any row meets all of the given conditions; Any() lets the
            // database stop at the first match.
            IQueryable<TimeTable> Query = db.TimeTables.Where(v => v.Batch.Equals(batch) && v.Time.Equals(time) && v.Day.Equals(day) && v.Batch.Equals(fall) && v.Section.Equals(section));
            if (Query.Any())
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// Reports a room clash when a row books the same room, time and day, matched by exact
        /// string equality. With id 0 (a new row) every row counts, and with a positive id that row
        /// is excluded so an edited lecture does not clash with itself; for example, editing row 5
        /// without moving it returns false. A negative id checks nothing and returns false.
        /// </summary>
        public bool Check_for_Room(int id, string room, string time, string day)
        {
            bool flag = false;
            //if id equal to zero then insert
            if (id == 0)
            {
                TimeTable obj = new TimeTable();
                IQueryable<TimeTable> Query = db.TimeTables.Where(v => v.RoomNo == room && v.Time == time && v.Day == day);
                if (Query.Any())
                {
                    flag = true;
                }
            }
            //if id is greater then zero then edit
            else if (id > 0)
            {
                TimeTable obj = new TimeTable();
                IQueryable<TimeTable> Query = db.TimeTables.Where(v => v.RoomNo == room && v.Time == time && v.Day == day && v.id != id);
                if (Query.Any())
                {
                    flag = true;
                }
            }
            return flag;
        }

        /// <summary>
        /// Uses the same rule as Check_for_Room but is keyed on the teacher name: id 0 searches all
        /// rows, a positive id skips its own row, and a negative id returns false.
        /// </summary>
        public bool Check_for_Teacher(int id, string name, string time, string day)
        {
            TimeTable obj = new TimeTable();
            //if id equal to zero then insert
            if (id == 0)
            {
                IQueryable<TimeTable> Query = db.TimeTables.Where(v => v.Teacher.Equals(name) && v.Time.Equals(time) && v.Day.Equals(day));
                if (Query.Any())
                {
                    return true;
                }
            }
            //if id is greater then zero then edit
            else if (id > 0)
            {
                IQueryable<TimeTable> Query = db.TimeTables.Where(v => v.Teacher.Equals(name) && v.Time.Equals(time) && v.Day.Equals(day) && v.id != id);
                if (Query.Any())
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Returns true only when neither check finds a clash. Both checks always run so that one
        /// message can name both clashes: the teacher text replaces ErrorMessage, while the room
        /// text is appended to it. When both clash, the teacher sentence is followed by the room
        /// sentence; when only the room clashes, its text follows any earlier value.
        /// </summary>
        public bool Generate(TimeTable obj)
        {
            bool flag1 = false;
            bool flag2 = false;

            flag1 = Check_for_Teacher(obj.id, obj.Teacher, obj.Time, obj.Day);

            flag2 = Check_for_Room(obj.id, obj.RoomNo, obj.Time, obj.Day);

            if (flag1)
                ErrorMessage = "      " + obj.Teacher + " is not available at " + obj.Time + ".";
            if (flag2)
                ErrorMessage += "* This Room  is not available at " + obj.Time + ".";

            if (flag2 == false && flag1 == false)
                return true;
            return false;
        }

        /// <summary>
        /// Returns as JSON the lectures of one class, selected by a "shift/batch/degree/section"
        /// key; a key with fewer than four segments throws IndexOutOfRangeException.
        /// </summary>
        public JsonResult TimeForClass(string SecFalldegree)
        {
            List<TimeTableMetaData> listObj = new List<TimeTableMetaData>();
            string[] holder = SecFalldegree.Split('/');
            string shift = holder[0];
            string batch = holder[1];
            string degree = holder[2];
            string section = holder[3];

            // Today's date is formatted and parsed back, giving midnight, so the comparisons below
            // ignore the time of day.
            string mydate = DateTime.Now.Date.ToString("MM/dd/yyyy");
            DateTime egg = DateTime.Parse(mydate);
            DateTime to = egg.AddDays(7);

            IQueryable<TimeTable> tables = db.TimeTables.Where(x => x.Batch.Equals(batch) && x.Degree.Equals(degree) && x.Section.Equals(section) && x.Shift.Equals(shift));
            foreach (var item in tables)
            {
                // Undated rows ("a") always pass, while dated rows pass only when today <= Date <=
                // today + 6. For example, a lecture six days ahead is kept, and one seven days
                // ahead or dated yesterday is skipped.
                if (!item.Date.Equals("a"))
                {
                    if (!(DateTime.Parse(mydate) <= DateTime.Parse(item.Date)))
                    {
                        continue;
                    }

                    if (!(DateTime.Parse(mydate).AddDays(6) >= DateTime.Parse(item.Date)))
                    {
                        continue;
                    }
                }
                listObj.Add(new TimeTableMetaData(item.id, item.Teacher, item.Course, item.Time, item.Day, item.RoomNo, item.Makeup, item.Date));
            }

            return Json(listObj, JsonRequestBehavior.AllowGet);
        }

        /// <summary>
        /// Edits an existing lecture in place, and the row must exist before any field is checked;
        /// a missing or non-numeric Id makes int.Parse throw.
        /// </summary>
        [Authorize(Roles = "admin")]
        [ValidateAntiForgeryToken]
        [HttpPost]
        public string UpdateLecture()
        {
            string id = Request["Id"];
            int jj = int.Parse(id);
            TimeTable lec = db.TimeTables.Find(jj);

            if (lec == null)
            {
                return "Some Error Occur Record Not Update";
            }

            if (Request["Days"] != "" && Request["Time"] != "" && Request["RoomNo"] != "" && Request["Teacher"] != "" && Request["Subject"] != "")
            {
                // The temporary object carries the row's id, so both clash checks take their edit
                // branch and ignore the row being changed.
                TimeTable obj = new TimeTable();
                obj.id = jj;
                obj.Teacher = Request["Teacher"];
                obj.id = int.Parse(Request["Id"]);
                obj.Course = Request["Subject"];
                obj.RoomNo = Request["RoomNo"];
                obj.Time = Request["Time"];
                obj.Day = Request["Days"];

                if (Generate(obj))
                {
                    // Only day, time, room, teacher, course and date are overwritten, so shift,
                    // batch, degree, section and Makeup keep their stored values. Because lec is
                    // tracked by the context, SaveChanges persists it without an Add.
                    lec.Day = Request["Days"];
                    lec.Time = Request["Time"];
                    lec.RoomNo = Request["RoomNo"];
                    lec.Teacher = Request["Teacher"];
                    lec.Course = Request["Subject"];
                    // A null or empty date becomes "a", the same undated value AddLecture stores.
                    lec.Date = string.IsNullOrEmpty(Request["SelectedDate"]) ? "a" : Request["SelectedDate"];

                    db.SaveChanges();

                    return "Record Successfully Updated";
                }
                else
                    return ErrorMessage;
            }
            return " (*) Please Fill All  Field";
        }

        /// <summary>
        /// Returns as JSON the section names for a "shift/batch/degree" key, comparing the first
        /// segment with Shift_Name, the second with Batch_Name and the third with Degree_Name.
        /// </summary>
        public JsonResult LoadSection(string SecFalldegree)
        {
            List<TimeTableMetaData> listObj = new List<TimeTableMetaData>();
            string[] holder = SecFalldegree.Split('/');
            string section = holder[0];
            string fall = holder[1];
            string degree = holder[2];
            List<string> items = db.Sections.Where(x => x.Batch_Name.Equals(fall) && x.Degree_Name.Equals(degree) && x.Shift_Name.Equals(section)).Select(x => x.Section_Name).ToList();
            return Json(items, JsonRequestBehavior.AllowGet);
        }

        /// <summary>
        /// Renders the class timetable as a PDF through ViewPdf with the "Print" view, and the key
        /// is split again inside CreateCustomerList. The title joins degree, batch, the first
        /// character of the shift and the section, so an empty shift segment throws.
        /// </summary>
        public ActionResult PrintCustomers(string degree)
        {
            var customerList = CreateCustomerList(degree);
            string[] holder = degree.Split('/');
            string shiftname = holder[0];
            string batchname = holder[1];
            string degreename = holder[2];
            string section = holder[3];
            // The shift name also selects the image file under Content.
            FillImageUrl(customerList, shiftname);

            return ViewPdf("Riverside Academy For Computing Sciences" + "                                           " + degreename + batchname + shiftname[0] + "     " + section, "Print", customerList);
        }

        private void FillImageUrl(PrintData customerList, string imageName)
        {
            var urlBase = string.Format("{0}://{1}{2}", Request.Url.Scheme, Request.Url.Authority, Url.Content("~"));
            customerList.ImageUrl = urlBase + "Content/" + imageName;
        }

        /// <summary>
        /// Collects the class's rows into a PrintData ordered by Day. Day is a string, so rows sort
        /// alphabetically by day name, and the order within a day is not set.
        /// </summary>
        private PrintData CreateCustomerList(string secfall)
        {
            string[] holder = secfall.Split('/');
            string shift = holder[0];
            string batch = holder[1];
            string degree = holder[2];
            string section = holder[3];
            var customerList = new PrintData();
            List<TimeTableMetaData> listObj = new List<TimeTableMetaData>();
            TimeTableMetaData obj = new TimeTableMetaData();
            IQueryable<TimeTable> QueryResult = db.TimeTables.OrderBy(x => x.Day).Where(x => x.Batch.Equals(batch) && x.Degree.Equals(degree) && x.Shift.Equals(shift) && x.Section.Equals(section));
            foreach (var item in QueryResult)
            {
                customerList.Add(new TimeTableMetaData(item.id, item.Teacher, item.Course, item.Time, item.Day, item.RoomNo, item.Makeup, item.Date));
            }
            return customerList;
        }
    }
}
