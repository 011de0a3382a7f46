namespace WpfFeelSystem.Model
{
    /// <summary>
    /// One 科目 row as ChooseView's subject buttons bind it.
    /// </summary>
    public class KemuModel
    {
        public string kemu { get; set; }
    }
}
