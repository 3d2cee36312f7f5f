#!/bin/sh
# プリンターのスタブ：cupsd を起動し、PDF に印刷する cups-pdf のキュー PDF を既定のプリンターにする（~/PDF に出力）。
pgrep -x cupsd >/dev/null || cupsd
lpadmin -p PDF -v cups-pdf:/ -E -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd
lpadmin -d PDF
