namespace openglFramework.Charts
{
    /// <summary>
    /// One chart: its captions, axis ranges and plots.
    /// </summary>
    public class Chart
    {
        public string Title = "";
        public string xAxis = "";
        public string yAxis = "";
        public float chaXMin;
        public float chaXMax;
        public float chaYMin;
        public float chaYMax;
        public Plots plots = new Plots();

        public Chart()
        {
        }
    }
}
