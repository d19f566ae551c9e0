/*
 * Keeps a list of folder pairs (name, PC folder, USB folder, mode) in an XML file under the
 * application folder, synchronizes the files of a pair, and shows the stored pairs as buttons in a
 * panel. CargaSincs reads the file into an array that always ends with one unused slot, and
 * callers therefore loop to Length-1. Editing and deleting clear the file with BorrarXML and then
 * append each kept entry again through GuardaSinc. Clicking a generated button copies that entry's
 * values into SincSel, which Sincronizar or the edit methods can then receive.
 */
using System;
using System.IO;
using System.Windows.Forms;
using System.Xml;
using System.Diagnostics;

namespace Cubo
{
	class Sincs
	{
		private string ruta = System.Windows.Forms.Application.StartupPath + "\\Cubix\\system\\sincs.cube";
		public Sinc SincSel = new Sinc();
		/// <summary>
		/// Creates the file with an empty root only when it is missing, so entries that already
		/// exist survive.
		/// </summary>
		public Sincs()
		{
			if(!File.Exists(ruta))
			{
				BorrarXML();
			}
			
		}
		public void Sincronizar(Sinc sinc)
		{
			try
			{
				DialogResult Res = MessageBox.Show("Esta operacion sobrescribira archivos. \n ¿Esta seguro que desea continuar?","Aviso",MessageBoxButtons.YesNo, MessageBoxIcon.Question);				
				if(Res==DialogResult.Yes)
				{
					// GetFiles lists only the top-level files, so subfolders are never
					// synchronized.
					string[] RutaPC = Directory.GetFiles(sinc.RutaPC);
					string[] RutaUSB = Directory.GetFiles(sinc.RutaUSB);

					switch (sinc.Modo)
					{
						// Only names that exist on both sides are touched, and files found on one
						// side only are not copied. For each match the newer file overwrites the
						// older, and when the times are equal the USB copy wins.
						case "Actualizar" :
							for(int i = 0;i<RutaUSB.Length;i++)
							{
								FileInfo FUSB = new FileInfo(RutaUSB[i]);
								for(int j=0;j<RutaPC.Length;j++)
								{
									FileInfo FPC = new FileInfo(RutaPC[j]);
									if(FUSB.Name == FPC.Name)
									{
										if(FUSB.LastWriteTime<FPC.LastWriteTime)
										{
											File.Copy(RutaPC[j],sinc.RutaUSB+"\\"+FPC.Name,true);
										}
										else
										{
											File.Copy(RutaUSB[i],sinc.RutaPC+"\\"+FUSB.Name,true);
										}
									}
								}
							}
							MessageBox.Show("Sincronización realizada correctamente.","Sincronizado",MessageBoxButtons.OK,MessageBoxIcon.Asterisk);
							break;
						case"USB -> PC" :
							for(int i = 0;i<RutaUSB.Length;i++)
							{
								FileInfo FUSB = new FileInfo(RutaUSB[i]);
								File.Copy(RutaUSB[i],sinc.RutaPC+"\\"+FUSB.Name,true);
							}
							MessageBox.Show("Sincronización realizada correctamente.","Sincronizado",MessageBoxButtons.OK,MessageBoxIcon.Asterisk);
							break;
						case"PC -> USB" :
							for(int i = 0;i<RutaPC.Length;i++)
							{
								FileInfo FPC = new FileInfo(RutaPC[i]);
								File.Copy(RutaPC[i],sinc.RutaUSB+"\\"+FPC.Name,true);
							}
							MessageBox.Show("Sincronización realizada correctamente.","Sincronizado",MessageBoxButtons.OK,MessageBoxIcon.Asterisk);
							break;
						// Opens both folders in the shell so the user can copy by hand, with no
						// success message. A mode other than these four does nothing.
						case"Manual" :
							Process.Start(sinc.RutaPC);
							Process.Start(sinc.RutaUSB);
							break;
					}
				}
			}
			catch
			{
				MessageBox.Show("Se ha producido un error en la sincronizacion.","Error",MessageBoxButtons.OK, MessageBoxIcon.Stop);
			}
		}
		
		public void GuardaSinc(Sinc sinc)
		{
			try
			{
				XmlTextReader xmlreader = new XmlTextReader(this.ruta);
				xmlreader.XmlResolver = null;
				XmlDocument xmldoc = new XmlDocument();
				xmldoc.XmlResolver = null;
				xmldoc.Load(xmlreader);
				xmlreader.Close();
				XmlDocumentFragment elemfrag;

				elemfrag = xmldoc.CreateDocumentFragment();

				// The USB folder is copied into Cubix\sincs under the application folder, once per
				// folder name, and only its name is kept. For example, E:\Docs is stored as
				// \Cubix\sincs\Docs.
				DirectoryInfo dic = new DirectoryInfo(sinc.RutaUSB);
				if(Directory.Exists(sinc.RutaUSB)&&!Directory.Exists(Application.StartupPath+"\\Cubix\\sincs\\"+dic.Name))
				{
					CopiarCarpeta.CopyFolder(dic.FullName,Application.StartupPath+"\\Cubix\\sincs\\"+dic.Name);
				}
				sinc.RutaUSB="\\Cubix\\sincs\\" + dic.Name;
				// Escape keeps characters such as < or & in user values from breaking the XML.
				elemfrag.InnerXml = "<Sinc><titulo>"+System.Security.SecurityElement.Escape(sinc.Nombre)+"</titulo><rutapc>"+System.Security.SecurityElement.Escape(sinc.RutaPC)+"</rutapc><rutausb>"+System.Security.SecurityElement.Escape(sinc.RutaUSB)+"</rutausb><modo>"+System.Security.SecurityElement.Escape(sinc.Modo)+"</modo></Sinc>" ;
				XmlNode nodo = xmldoc.DocumentElement;

				//Inserta el nodo después de nodo :
				nodo.InsertAfter(elemfrag, nodo.LastChild) ;

				//Guardar y Salir :
				xmldoc.Save(this.ruta) ;		
			}
			catch{}
		}
		public void EditarSinc(Sinc oldsinc, Sinc newsinc)
		{
			Sinc[] sincs = CargaSincs();
			BorrarXML();
			// Entries are saved again in their original order. Every entry whose four fields all
			// equal oldsinc is replaced by newsinc, so duplicates each produce one copy of
			// newsinc.
			for(int i = 0;i<sincs.Length-1;i++)
			{
				if(sincs[i].RutaPC != oldsinc.RutaPC || sincs[i].RutaUSB != oldsinc.RutaUSB || sincs[i].Nombre != oldsinc.Nombre || sincs[i].Modo != oldsinc.Modo )
				{
					DirectoryInfo dic = new DirectoryInfo(sincs[i].RutaUSB);
					sincs[i].RutaUSB="\\Cubix\\sincs\\" + dic.Name;
					GuardaSinc(sincs[i]);
				}
				else
				{
					DirectoryInfo dic = new DirectoryInfo(newsinc.RutaUSB);
					newsinc.RutaUSB="\\Cubix\\sincs\\" + dic.Name;
					GuardaSinc(newsinc);
				}
			}
		}
		public void BorrarXML()
		{
			// Rewrites the file with only an empty SINCS root, which GuardaSinc needs so it has a
			// root to append to.
			File.Delete(ruta);
			FileStream archivosalida=new FileStream(ruta,FileMode.Create,FileAccess.Write);
			StreamWriter mysw=new StreamWriter(archivosalida);
			mysw.WriteLine("<SINCS>");
			mysw.WriteLine("</SINCS>");
			mysw.Close();
			archivosalida.Close();
		}
		
		public void BorarSinc(Sinc oldsinc)
		{
			try
			{
				Sinc[] sincs = CargaSincs();
				BorrarXML();
				for(int i=0;i<sincs.Length-1;i++)
				{
					// Keeps an entry if any field differs, so every exact duplicate of oldsinc is
					// removed.
					if(sincs[i].RutaPC != oldsinc.RutaPC || sincs[i].RutaUSB != oldsinc.RutaUSB || sincs[i].Nombre != oldsinc.Nombre || sincs[i].Modo != oldsinc.Modo )
					{
						DirectoryInfo dic = new DirectoryInfo(sincs[i].RutaUSB);
						sincs[i].RutaUSB="\\Cubix\\sincs\\" + dic.Name;
						GuardaSinc(sincs[i]);
					}
				}
			}
			catch{}
		}
		private Sinc[] CargaSincs()
		{
			// The array grows by one after each Sinc element, so with 3 entries its length is 4
			// and the last slot stays unfilled.
			Sinc[] sincs = new Sinc[1];
			try
			{
				XmlDocument sincdoc = new XmlDocument();
				sincdoc.XmlResolver = null;
				sincdoc.Load(ruta);

				XmlNodeList sinclist= sincdoc.GetElementsByTagName("Sinc");
				int count = 0;
				
				foreach(XmlNode node in sinclist)
				{
					foreach(XmlNode data in node.ChildNodes)
					{
						switch(data.Name)
						{
							case "id": {break;}
							case "titulo": {sincs[count].Nombre=data.InnerText;break;}
							case "rutapc": {sincs[count].RutaPC=data.InnerText;break;}
							// The stored path is relative and is made absolute here by prefixing
							// the application folder.
							case "rutausb": {sincs[count].RutaUSB=Application.StartupPath+data.InnerText;break;}
							case "modo": {
								sincs[count].Modo=data.InnerText;

								 break;}
		
						}
					}
					Array.Resize(ref sincs, sincs.Length+1);
					count++;
				}
				return (sincs);
		}
			catch{return(sincs);}
			
		}
		/// <summary>
		/// modo is the number of copies added for each entry; zero or less adds none.
		/// </summary>
		public void LoadSincs(Panel contenedor, int modo)
		{
			// Clear alone would leave the old entries undisposed, with their window handles.
			for (int c = contenedor.Controls.Count - 1; c >= 0; c--) contenedor.Controls[c].Dispose();
			contenedor.Controls.Clear();
			Sinc[] sincs = CargaSincs();
            
			for(int i =0;i<sincs.Length-1;i++)
			{
				// Entries whose PC or USB folder is missing are left out of the panel.
				if(Directory.Exists(sincs[i].RutaPC) && Directory.Exists(sincs[i].RutaUSB))
				{
					for(int j=0;j<modo;j++)
					{
						ControlSincs Panel = new ControlSincs();
						Panel.Sincseleccionada=sincs[i];
						Panel.Boton.Click+=new EventHandler(Btn_Click);
						contenedor.Controls.Add(Panel);
						// The button carries the whole entry in Name/Text, AccessibleName,
						// AccessibleDescription and Tag, which Btn_Click reads back.
						Panel.Boton.Name=sincs[i].Nombre;
						Panel.Boton.Text =sincs[i].Nombre;
						Panel.Boton.AccessibleName =sincs[i].RutaPC;
						Panel.Boton.AccessibleDescription =sincs[i].RutaUSB;
						Panel.Boton.Tag =sincs[i].Modo;
						Panel.CarpetaPC.Text =sincs[i].RutaPC ;
						Panel.CarpetaUSB.Text =sincs[i].RutaUSB;
						Panel.Dock = System.Windows.Forms.DockStyle.Top;
					}
				}
			}
            }

		private void Btn_Click(object sender, EventArgs e)
		{
			Button btn = (Button)sender;
			// Overwrites the fields of the shared SincSel in place instead of creating a new one.
			SincSel.Nombre = btn.Text;
			SincSel.RutaPC = btn.AccessibleName;
			SincSel.RutaUSB = btn.AccessibleDescription;
			SincSel.Modo = btn.Tag.ToString();
		}		
	}
}
