using System.Security.Cryptography;
using DataLibrary.WebForms;
using System;
using System.IO;
using System.Text;

namespace DataLibrary.ObjectDumper
{
    internal class EncryptorInternal
    {
        internal static byte[] IV
        {
            get
            {
                if (HttpContextInternal.Session["EncIV"] == null)
                {
                    HttpContextInternal.Session["EncIV"] = new byte[] { 0x12, 0x34, 0x56, 0x78, 0x90, 0xAB, 0xCD, 0xEF };
                }
                return (byte[])HttpContextInternal.Session["EncIV"];
            }
            set { HttpContextInternal.Session["EncIV"] = value; }
        }

        internal static byte[] CovertStringToByteArray(string s)
        {
            char[] charSep = new[]{' '};
            string[] arr = s.Split(charSep);

            byte[] res = new byte[arr.Length];

            for (int i = 0; i <= res.Length - 1; i++)
            {
                // Utilizo el Parse de Byte, tal cual lo hice para encriptar
                res[i] = Byte.Parse(arr[i]);
            }
            return res;
        }

        internal static string DecryptInternal(string stringToDecrypt)
        {
            var des = new DESCryptoServiceProvider();

            // se convierte la texto encriptado en un vector de bytes
            byte[] dataToDecrypt = CovertStringToByteArray(stringToDecrypt);
            // la clase MemorySteam que proporciona acceso a la memoria como flujo de datos
            var ms = new MemoryStream();
            // la clase que realiza la desencriptación
            var CryptStream = new CryptoStream(ms, des.CreateDecryptor(Encryptor.key, IV), CryptoStreamMode.Write);
            // se vuelca el vector de bytes al flujo de desencriptación
            CryptStream.Write(dataToDecrypt, 0, dataToDecrypt.Length);
            CryptStream.FlushFinalBlock();
            // Se guarda el resulado
            byte[] res = ms.ToArray();

            // los bytes se convierten en texto con la misma codificación usada al encriptar
            return Encoding.UTF8.GetString(res);
        }

        internal static byte[] DecryptAsByteInternal(string stringToDecrypt)
        {
            var des = new DESCryptoServiceProvider();

            // se convierte la texto encriptado en un vector de bytes
            byte[] dataToDecrypt = CovertStringToByteArray(stringToDecrypt);
            // la clase MemorySteam que proporciona acceso a la memoria como flujo de datos
            var ms = new MemoryStream();
            // la clase que realiza la desencriptación
            var CryptStream = new CryptoStream(ms, des.CreateDecryptor(Encryptor.key, IV), CryptoStreamMode.Write);
            // se vuelca el vector de bytes al flujo de desencriptación
            CryptStream.Write(dataToDecrypt, 0, dataToDecrypt.Length);
            CryptStream.FlushFinalBlock();

            // Se guarda el resulado
            byte[] res = ms.ToArray();

            return res;
        }

        internal static string EncryptInternal(string stringToEncrypt)
        {
            var des = new DESCryptoServiceProvider();

            // se convierte el texto a encriptar en un vector de bytes
            byte[] dataToEncrypt = Encoding.UTF8.GetBytes(stringToEncrypt);
            // la clase MemorySteam que proporciona acceso a la memoria como flujo de datos
            var ms = new MemoryStream();
            // la clase que realiza la encriptación
            var CryptStream = new CryptoStream(ms, des.CreateEncryptor(Encryptor.key, IV), CryptoStreamMode.Write);
            // se vuelca el vector de bytes al flujo de encriptación
            CryptStream.Write(dataToEncrypt, 0, dataToEncrypt.Length);
            CryptStream.FlushFinalBlock();
            // Se guarda el resulado
            byte[] res = ms.ToArray();
            // El vector de bytes contiene el resullado de la encriptación

            string resToView = "";
            //Recorro el vector y concateno cada un de los elementos en un string separados por espacios.
            for (int i = 0; i <= res.Length - 1; i++)
            {
                // va poniendo el resultado y un espacio, se le aplica un convert en este caso lo convierte a un String
                resToView += Convert.ToString(res[i]) + " ";
            }
            resToView = resToView.Trim();

            return resToView;
        }

        internal static byte[] EncryptAsByteInternal(string stringToEncrypt)
        {
            var des = new DESCryptoServiceProvider();

            // se convierte el texto a encriptar en un vector de bytes
            byte[] dataToEncrypt = Encoding.UTF8.GetBytes(stringToEncrypt);
            // la clase MemorySteam que proporciona acceso a la memoria como flujo de datos
            var ms = new MemoryStream();
            // la clase que realiza la encriptación
            var CryptStream = new CryptoStream(ms, des.CreateEncryptor(Encryptor.key, IV), CryptoStreamMode.Write);
            // se vuelca el vector de bytes al flujo de encriptación
            CryptStream.Write(dataToEncrypt, 0, dataToEncrypt.Length);
            CryptStream.FlushFinalBlock();
            // Se guarda el resulado
            dataToEncrypt = ms.ToArray();

            return dataToEncrypt;
        }

        internal static string HashStrInternal(string s)
        {
            // Este procedimiento te convierte una cadena de caracteres en un número, calculando la suma de los valores ASCII de cada letra.
            int i; // dummy variable for loop.
            int sum = 0;
            for (i = 0; i <= (s.Length - 1); i++)
            {
                sum += (byte)s[i];
            }
            return sum.ToString();
        }
    }
}
