#!/usr/bin/env bash
# データベースの代替（スタブ）: 本来のデータベースサーバーの代わりに、127.0.0.1:55432 で専用の
# PostgreSQL を起動し、src/db/MT1251.sql（テーブルとメッセージ）と stubs/db/sample.sql（サンプル
# データ）を読み込む。データフォルダーは .pgdata/（git 対象外）。二度目の実行ではデータを入れ直す。
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
top=$(cd "$here/../.." && pwd)
pgbin=$(ls -d /usr/lib/postgresql/*/bin | sort -V | tail -n 1)
data="$top/.pgdata"
port=55432

# root のときは postgres ユーザーで動かす
run() { if [ "$(id -u)" = 0 ]; then runuser -u postgres -- "$@"; else "$@"; fi; }

if [ ! -s "$data/PG_VERSION" ]; then
  mkdir -p "$data"
  [ "$(id -u)" = 0 ] && chown postgres "$data"
  run "$pgbin/initdb" -D "$data" -U postgres --auth=trust -E UTF8 --locale=C >/dev/null
fi
if ! run "$pgbin/pg_ctl" -D "$data" status >/dev/null 2>&1; then
  run "$pgbin/pg_ctl" -D "$data" -o "-h 127.0.0.1 -p $port -k /tmp" -l "$data/server.log" -w start >/dev/null
fi

psql_="psql -X -q -v ON_ERROR_STOP=1 -h 127.0.0.1 -p $port -U postgres"
$psql_ -d postgres -tAc "SELECT 1 FROM pg_database WHERE datname = 'mt1251'" | grep -q 1 \
  || $psql_ -d postgres -c "CREATE DATABASE mt1251"
PGCLIENTENCODING=UTF8 $psql_ -d mt1251 -f "$top/src/db/MT1251.sql" -f "$here/sample.sql"
echo "database stand-in: 127.0.0.1:$port/mt1251 ready"
