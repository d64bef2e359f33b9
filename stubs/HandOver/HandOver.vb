' Stand-in for the SELLEDOR downloader and updater, which are not in this repository and cannot be
' had. The program embeds it twice (My.Resources.SelledorDownloader and SELLEDORUpdater), writes it
' to the temp folder as DownloadSelledor.exe or UpdateSelledor.exe, starts it and ends. It says
' which program it stands in for, and why that one was started, going by the name it was given.
Module HandOver
    Sub Main()
        If IO.Path.GetFileName(Environment.GetCommandLineArgs()(0)).StartsWith("Update", StringComparison.OrdinalIgnoreCase) Then
            Console.WriteLine("SELLEDOR güncelleyicisinin yerine geçen program: sunucuda daha yeni bir SELLEDOR sürümü var; gerçek güncelleyici burada yok.")
        Else
            Console.WriteLine("SELLEDOR indiricisinin yerine geçen program: SELLEDOR kurulu değil ya da dosyalarından biri eksik veya bozuk; gerçek indirici burada yok.")
        End If
    End Sub
End Module
