' Copies a stream in buffered chunks until Read returns zero bytes, then flushes the destination.
Imports System.IO

Public Class IO
	
	Public Shared Sub StreamCopy(ByVal dstStream As Stream, ByVal srcStream As Stream)
		Dim abyteBuff(32768) As Byte
		Dim nChunkLen As Integer
		
		Do
			nChunkLen = srcStream.Read(abyteBuff, 0, abyteBuff.Length)
			dstStream.Write(abyteBuff, 0, nChunkLen)
		Loop Until nChunkLen <= 0
		dstStream.Flush()
		
	End Sub
	
End Class
