# Brings up what the program needs from stubs/, for ./iniciar and tests/run, which source it:
# PostgreSQL (Debian's) with the HISTORIAL and PERSONAL databases made from src/sql where they are
# missing, the SQL Server stand-in in front of it, and the DamNet settings that name both catalogs
# (DAMNET_CONFIG, unless it is already set). Settings: PG_PUERTO, TDS_PUERTO, REGENERAR_DATOS (the
# folder of PostgreSQL's data, the logs and tds.pid, the id of the stand-in when it starts it here).
raiz=$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)
PG_PUERTO=${PG_PUERTO:-54330}
export TDS_PUERTO=${TDS_PUERTO:-14330}
export TDS_POSTGRES="Host=127.0.0.1;Port=$PG_PUERTO"
datos=${REGENERAR_DATOS:-/tmp/regenerar-$PG_PUERTO}
pgbin=$(ls -d /usr/lib/postgresql/*/bin | sort -V | tail -n 1)
como() { if [ "$(id -u)" = 0 ]; then runuser -u postgres -- "$@"; else "$@"; fi; }

mkdir -p "$datos"
[ "$(id -u)" = 0 ] && chown postgres "$datos"
[ -f "$datos/pg/PG_VERSION" ] || como "$pgbin/initdb" -D "$datos/pg" -U postgres --auth=trust >/dev/null
como "$pgbin/pg_ctl" -D "$datos/pg" status >/dev/null ||
    como "$pgbin/pg_ctl" -D "$datos/pg" -l "$datos/pg.log" -w \
        -o "-p $PG_PUERTO -k $datos -c listen_addresses=127.0.0.1" start >/dev/null
psql="psql -h 127.0.0.1 -p $PG_PUERTO -U postgres -v ON_ERROR_STOP=1 -q"
for base in HISTORIAL PERSONAL; do
    if [ -z "$($psql -d postgres -tAc "select 1 from pg_database where datname = '$base'")" ]; then
        $psql -d postgres -c "create database \"$base\"" && $psql -d "$base" -f "$raiz/src/sql/$base.sql"
    fi
done

if ! (exec 3<>"/dev/tcp/127.0.0.1/$TDS_PUERTO") 2>/dev/null; then
    dotnet build "$raiz/stubs/SqlServer/SqlServer.vbproj" -v q -nologo -clp:ErrorsOnly
    nohup dotnet "$raiz/stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll" >"$datos/tds.log" 2>&1 &
    echo $! >"$datos/tds.pid"
    for _ in $(seq 50); do (exec 3<>"/dev/tcp/127.0.0.1/$TDS_PUERTO") 2>/dev/null && break; sleep 0.2; done
fi

if [ -z "$DAMNET_CONFIG" ]; then
    export DAMNET_CONFIG="$datos/DamNet.config"
    for base in HISTORIAL PERSONAL; do
        echo "$base|SQLSERVER|Data Source=127.0.0.1,$TDS_PUERTO;Initial Catalog=$base;User ID=postgres;Password=postgres"
    done >"$DAMNET_CONFIG"
fi
