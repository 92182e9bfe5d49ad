/*
 * Carries the display settings for one spreadsheet column: header text, width, a data type name,
 * an alignment code, a number format index, fonts, colors and a ClosedXML border style. It holds
 * no logic; each property reads and writes its own private field, and nothing checks the values
 * stored.
 */
using System.Drawing;
using ClosedXML.Excel;

public class Data_Column_Structure
{
   private string headertext = string.Empty;
   private double colwidth = 0;
   private string coldatatype;
   /// <summary>
   /// Alignment is a free-form string that starts as "L"; any other text is stored unchanged.
   /// </summary>
   private string textaligment = "L";
   private int numberformat = 0;
   private Font headerfont = null;
   /// <summary>
   /// Colors are structs, so one never assigned holds default(Color), which equals Color.Empty.
   /// </summary>
   private Color headercolor;

   private Font contentfont = null;
   private Color contentcolor;
   private XLBorderStyleValues borderstyle;

   public string HeaderText
   {
      get { return headertext; }
      set { headertext = value; }
   }

   public double ColWidth
   {
      get { return colwidth; }
      set { colwidth = value; }
   }

   public string ColDataType
   {
      get { return coldatatype; }
      set { coldatatype = value; }
   }

   public string TextAlignment
   {
      get { return textaligment; }
      set { textaligment = value; }
   }

   public int NumberFormat
   {
      get { return numberformat; }
      set { numberformat = value; }
   }

   public Font HeaderFont
   {
      get { return headerfont; }
      set { headerfont = value; }
   }

   public Color HeaderColor
   {
      get { return headercolor; }
      set { headercolor = value; }
   }

   public Font ContentFont
   {
      get { return contentfont; }
      set { contentfont = value; }
   }

   public Color ContentColor
   {
      get { return contentcolor; }
      set { contentcolor = value; }
   }

   public XLBorderStyleValues BorderStyle
   {
      get { return borderstyle; }
      set { borderstyle = value; }
   }
}
