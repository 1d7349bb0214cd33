/*
 * Defines a COM-visible, read-only contract for one parsed record: an integer problem_ID plus
 * string properties for name, address, license, dates, physical description and scan serial. Every
 * member is a getter only, so clients can read values through it but never set them.
 */
namespace PdfLibTest
{
	/// <summary>
	/// The attribute makes this interface visible to COM clients even when the assembly's default
	/// hides its types.
	/// </summary>
	[System.Runtime.InteropServices.ComVisible(true)]
	public interface IParsed417
	{

		int		 problem_ID		{get;}
		string	 Title_ID		{get;}							
		string	 FirstName_ID	{get;}								
		string	 Mid_ID			{get;}									
		string	 Last_ID		{get;}							
		string	 Addr_ID		{get;}									
		string	 Addr2_ID		{get;}									
		string	 City_ID		{get;}							
		string	 State_ID		{get;}							
		string	 Zip_ID			{get;}								
		string	 LicenseNumber	{get;}					
		string	 Exp_ID			{get;}									
		string	 DobYear_ID		{get;}								
		string	 BirthMonthDay	{get;}								
		string	 DocIssDate_ID	{get;}								
		string	 Height_ID		{get;}									
		string	 Weight			{get;}					
		string	 EyeColor		{get;}					
		string	 Sex			{get;}					
		string	 Hair_ID		{get;}									
		string	 DLClass_ID		{get;}									
		string	 Rest_ID		{get;}									
		string	 Endr_ID		{get;}					
		string	 Country_ID		{get;}								
		string	 Race_ID		{get;}					
		string	 SocialSecurityNumber	{get;}					
		string	 Rank_ID		{get;}					
		string	 ScanSN_ID		{get;}								
	}
	
}
