namespace myproject.Models
{
    /// <summary>
    /// Staff member keyed by employee id; a staff login of the same name goes with it.
    /// </summary>
    public class Employee
    {
        public string Emp_id { get; set; }
        public string EmpName { get; set; }
        public string Address { get; set; }
        public string Phone { get; set; }
        public string Date_joined { get; set; }
        public string Gender { get; set; }
    }
}
