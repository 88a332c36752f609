namespace GrooveWebServicesV12Helpers.GrooveVCardWebService
{
	[System.Serializable]
	[System.CodeDom.Compiler.GeneratedCode("System.Xml", "2.0.50727.1433")]
	[System.Xml.Serialization.XmlType(Namespace = "http://webservices.groove.net/Groove/2.0/vCard/")]
	public enum DeliveryType
	{
		domestic = 0,
		international = 1,
		parcel = 2,
		postal = 3,
		home = 4,
		work = 5,
	}

	[System.Serializable]
	[System.CodeDom.Compiler.GeneratedCode("System.Xml", "2.0.50727.1433")]
	[System.Xml.Serialization.XmlType(Namespace = "http://webservices.groove.net/Groove/2.0/vCard/")]
	public enum EmailType
	{
		internet = 0,
		x400 = 1,
		preferred = 2,
	}

	[System.Serializable]
	[System.Xml.Serialization.XmlType(Namespace = "http://webservices.groove.net/Groove/2.0/vCard/")]
	[System.CodeDom.Compiler.GeneratedCode("System.Xml", "2.0.50727.1433")]
	public enum PhoneType
	{
		home = 0,
		work = 1,
		voice = 2,
		fax = 3,
		pager = 4,
		message = 5,
		cell = 6,
		video = 7,
		bbs = 8,
		modem = 9,
		isdn = 10,
		car = 11,
		pcs = 12,
		preferred = 13,
	}
}
