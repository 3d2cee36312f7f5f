#!/bin/sh
# プリンターのスタブ：cupsd を起動し、PDF に印刷する cups-pdf のキュー PDF を既定のプリンターにする（~/PDF に出力）。
set -e
pgrep -x cupsd >/dev/null || cupsd
until lpstat -r >/dev/null 2>&1; do sleep 0.2; done
lpadmin -p PDF -v cups-pdf:/ -E -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd
lpadmin -d PDF
