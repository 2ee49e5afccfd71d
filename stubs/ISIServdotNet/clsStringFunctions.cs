// Stand-in for the vendor's service library (ISIServModN.clsStringFunctions): hands out new XArrayDB arrays.
namespace ISIServModN
{
    public class clsStringFunctions
    {
        public object NewXarrayDB() { return new XArrayDBObject.XArrayDB(); }
    }
}
