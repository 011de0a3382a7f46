namespace MyProject
{
    /// <summary>
    /// The registration dialog of the programs whose start-up check is this library's SoftReg (the standalone exam):
    /// it shows that SoftReg's machine code, checks and stores the key through it and sets MyModule.boolreg.
    /// </summary>
    public class Form4 : RegClass.Form4
    {
        private readonly SoftReg softreg = new SoftReg();

        public Form4() { }

        public Form4(double days) : base(days) { }

        protected override string MachineCode()
        {
            if (string.IsNullOrEmpty(MyModule.machineCode))
                MyModule.machineCode = softreg.getMNum();
            return MyModule.machineCode;
        }

        protected override bool Register(string code)
        {
            if (code != softreg.getRNum(MyModule.machineCode).Trim()) return false;
            softreg.Reg_Write(code);
            MyModule.boolreg = true;
            return true;
        }
    }
}
