using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;
 
namespace CyvoLio.PrintLib.PrintSystem
{
		
	  /// <summary>
    ///Alignement indicates how Alignement will be executed
    /// </summary>
     public enum Alignement{
    	Left,
    	Center,
    	Right
    }
	
    /// <summary>
    ///Headertype indicates which part of the document - Headder, Footer will be printed
    /// </summary>
    public enum HeaderType
    	{
    	HeadStep,
    	FootStep
    }

   /// <summary>
    /// Object to print
    /// </summary>
    public struct ObjectToPrint
    	{
    	  /// <summary>
    	  /// ObjectToPrint is a struct, so an assignment copies the fields; the reference fields
    	  /// such as Font, Pen and brushes still point to the same objects.
    	  /// </summary>
    	  public ObjectType      my_Type;
          public string          my_Name;
          public String          my_String;		//String to print
          public StringFormat    my_StringFormat;	//String Format
          public Rectangle       my_RectBorder;	//Rectangular area to print
          public Font            my_Font;			//Object Font
          public Pen			 my_Pen;			//Border Drawing Tool
          public Color		 	 my_Color;			//Border and text Region Color
          public SolidBrush      my_TextBrush;      //Color of Text
          /// <summary>
          /// Holds the two gradient colours, first then second, so it is expected to have at least
          /// two entries.
          /// </summary>
          public Color[]         my_BackgroundColor;//First and second gradient color
          public float           my_GradientAngle;  //Angle of Gradient
          public SolidBrush      my_LineBrush;      //Form Line Color
          public Control         my_Control;		//Linked Control - Used in such areas as Data-Grid etc
          public ArrayList       my_ShapePointList; //Shape drawing data
          public int             my_PageNum;        //Number of pages
          /// <summary>
          /// Stored as int rather than bool, so any value other than zero is taken as set.
          /// </summary>
          public int             my_isWinXPStyle;    //Does Windows Xp Style need to be redrawn
          public int             my_isPrintTextBorder; //Does Text Border neeed to be printed
          /// <summary>
          /// Objects are drawn in Z-Order independent of their position on the screen.
          /// </summary>
          public int             my_ZOrder;         //All objects have two co-ords - the relative position on the screen, and the Z-Order 
                                                    //which stay constant independent of screen size
    	} 
    /// <summary>
    ///Object TYPE indicates which part it belongs to such as labe, line, button, combobox etc.
    /// </summary>
 	public enum ObjectType
 	{
 	  Form, 
 	  TabControl, 
	  TabPage, 
	  Panel,
	  GroupBox,
	  Control,
	  Label,
	  Button,
 	  Textbox,
 	  Radio,
 	  CheckBox,
 	  Picturebox,
 	  ListBox,
 	  Combobox,
    DateTime,
 	  Chart,
 	  DataGrid,
	  /// <summary>
	  /// Line, Ellipse, Rectangle and Polygon are mirrored by ShapeType, so renaming or moving them
	  /// must be matched there.
	  /// </summary>
	  Line,
	  Ellipse,
	  Rectangle,
	  Polygon
 	  } 
 	 /// <summary>
    ///Shape indicates the type of shape to print - such as line, points etc
    /// </summary>
 	public enum ShapeType
 	{	  
	  /// <summary>
	  /// Each member takes the value of the ObjectType member with the same name, so a cast between
	  /// the two enums keeps the kind. Changing the order or count of ObjectType members changes
	  /// these values too.
	  /// </summary>
	  Line = (int)ObjectType.Line,
	  Ellipse = (int)ObjectType.Ellipse,
	  Rectangle = (int)ObjectType.Rectangle,
	  Polygon = (int)ObjectType.Polygon
 	}
 	
 	    /// <summary>
    ///Orientation indicates how Paper in which to print. PAper Source is given in PrintDocument,
    /// </summary>
 	 public enum Orientation
 	{	  
	  Automatic,
	  Portrait,
	  Lanscape
	 }
 	
 	 
}
